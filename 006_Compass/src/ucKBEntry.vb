''' <summary>
''' User control that fills a rich text box with a tip built from a random knowledge base entry. The
''' tip has a bold heading, then the entry's recommendations or, failing those, its observations,
''' then an optional bulleted References list. It keeps drawing random entries until one has
''' recommendations or observations and renders without an exception. Errors are logged with the
''' entry's ID, and the loop then tries another entry. Start2 calls LoadData when it loads.
''' </summary>
Public Class ucKBEntry

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Entry currently being shown; the error log reads its ID.
    ''' </summary>
    Private moEntry As Common.KBEntry

    Friend Sub LoadData()
        ' Captured once because the loop overwrites txtEntry.Font, and every size is an offset
        ' from this base. With a base of 8, body text is 13, the heading 17 and the items 15.
        Dim lfFontSize As Single = txtEntry.Font.Size
        Dim loEntries As New ArrayList
        Dim lasEntries() As String
        Dim i, j, liID As Integer
        With txtEntry

            ' Leaves only through Exit Do after a complete render. Entries with neither
            ' recommendations nor observations, or entries that throw, lead to another draw.
            Do
                moEntry = Common.KnowledgeBase.RandomEntry
                Try
                    ' Clears whatever a failed earlier attempt had written.
                    .Clear()
                    .Font = New Font(txtEntry.Font.FontFamily.Name, lfFontSize + 5)
                    .SelectionFont = New Font(txtEntry.Font.FontFamily.Name, lfFontSize + 9, FontStyle.Bold)
                    ' Assigning SelectedText inserts at the caret using the SelectionFont set just
                    ' before.
                    .SelectedText = "Tip of the Day" & vbNewLine
                    ' Recommendations take precedence; observations are shown only when there are
                    ' none.
                    If moEntry.Recommendations.Length > 0 Then
                        .SelectionFont = New Font(txtEntry.Font.FontFamily.Name, lfFontSize + 7)
                        ReDim lasEntries(moEntry.Recommendations.Length - 1)
                        For i = 0 To moEntry.Recommendations.Length - 1
                            lasEntries(i) = moEntry.Recommendations(i).ToString
                        Next
                        ' Items are separated by a blank line, and the extra newline leaves a gap
                        ' before References.
                        .SelectedText = String.Join(vbNewLine & vbNewLine, lasEntries) & vbNewLine
                        .SelectedText = vbNewLine

                        If moEntry.References.Length > 0 Then
                            ' Bold at the body size, base + 5, whereas the observations branch
                            ' uses base + 7.
                            .SelectionFont = New Font(.Font, FontStyle.Bold)
                            .SelectedText = "References" & vbNewLine
                            ' Each reference line written while this is on is bulleted.
                            .SelectionBullet = True
                            Try
                                For i = 0 To moEntry.References.Length - 1
                                    Common.References.ToRichText(txtEntry, moEntry.References(i))
                                    .SelectedText = vbNewLine
                                Next
                            Finally
                            End Try
                            .SelectionBullet = False
                        End If
                        Exit Do
                    ElseIf moEntry.Observations.Length > 0 Then
                        .SelectionFont = New Font(txtEntry.Font.FontFamily.Name, lfFontSize + 7)
                        ReDim lasEntries(moEntry.Observations.Length - 1)
                        For i = 0 To moEntry.Observations.Length - 1
                            lasEntries(i) = moEntry.Observations(i).ToString
                        Next
                        .SelectedText = String.Join(vbNewLine & vbNewLine, lasEntries) & vbNewLine
                        .SelectedText = vbNewLine

                        If moEntry.References.Length > 0 Then
                            .SelectionFont = New Font(txtEntry.Font.FontFamily.Name, lfFontSize + 7, FontStyle.Bold)
                            .SelectedText = "References" & vbNewLine
                            .SelectionBullet = True
                            Try
                                For i = 0 To moEntry.References.Length - 1
                                    Common.References.ToRichText(txtEntry, moEntry.References(i))
                                    .SelectedText = vbNewLine
                                Next
                            Finally
                            End Try
                            .SelectionBullet = False
                        End If
                        Exit Do
                    End If
                Catch ex As Exception
                    ' Logged with the entry's ID; the loop then draws another entry.
                    goEventLog.AddEvent("UI.ucKBEntry", "LoadData", moEntry.ID.ToString, LORDATIX.EventLog.eEventType.Error, ex.Message, ex.StackTrace)
                End Try
            Loop
        End With
    End Sub

End Class
