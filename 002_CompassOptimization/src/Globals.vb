' Holds application-wide state and shared helpers: the metric flag, the event log and status
' objects, and the goXMLBlank template document. It also provides logging calls that do nothing
' until an event log is assigned, and clipboard copy and paste for C1FlexGrid selections as tab-
' and line-delimited text. The lenient string-to-number conversions map blank or non-numeric input
' to 0.
Imports LORDATIX
Imports System.Text.RegularExpressions

Friend Module Globals

#Region "Globals to be Imported"

    Public gbMetric As Boolean

    Public gsNewLine As String = System.Environment.NewLine

    Public goEventLog As EventLog
    Public goStatus As Common.Status

    ''' <summary>
    ''' Template document that MixComponents and InputFactors copy "Blank/..." nodes from when they
    ''' create or save items, so it must be loaded before those run.
    ''' </summary>
    Public goXMLBlank As Xml.XmlDocument

#End Region

    Public Declare Function LoadLibrary Lib "kernel32.dll" Alias "LoadLibraryA" _
                                              (ByVal lpLibFileName As String) As Integer

#Region "Global Subroutines"

    Public Sub LogEvent(ByVal aoException As Exception, Optional ByVal aiEventType As EventLog.eEventType = EventLog.eEventType.Error)

        ' Until goEventLog is assigned, events are silently dropped instead of raising an error.
        If goEventLog IsNot Nothing Then goEventLog.AddEvent(aoException, aiEventType)

    End Sub

    Public Sub LogTrace(ByVal asSource As String, _
                        ByVal asMethod As String, _
                        ByVal asParameters As String)

        If goEventLog IsNot Nothing Then goEventLog.AddTrace(asSource, asMethod, asParameters)

    End Sub

    ''' <summary>
    ''' When more than one column is selected, row 0 over the same columns is put in front as a
    ''' header line. For example, selecting columns 2 to 4 of rows 5 to 7 copies row 0 columns 2 to
    ''' 4 and then rows 5 to 7.
    ''' </summary>
    Public Sub CopyGridToClipboard(ByVal aoGrid As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim lsClip As String
        lsClip = aoGrid.Clip

        With aoGrid
            If .Selection.RightCol > .Selection.LeftCol Then
                lsClip = aoGrid.GetCellRange(0, .Selection.LeftCol, 0, .Selection.RightCol).Clip & Chr(13) & lsClip
            End If
        End With

        ' The header and the grid clip are joined with a bare CR, so every CR is widened to CRLF
        ' for other programs.
        Clipboard.SetDataObject(lsClip.Replace(Chr(13), vbCrLf))

    End Sub

    ''' <summary>
    ''' Rows are split on CRLF, or on a bare CR if there is no CRLF, and columns are split on tabs.
    ''' Values land only inside the current selection, and pasted data beyond its bottom or right
    ''' edge is dropped.
    ''' </summary>
    Public Sub PasteClipboardToGrid(ByVal aoGrid As C1.Win.C1FlexGrid.C1FlexGrid)

        Dim lsSplitOn As String = vbTab
        Dim loDataObj As IDataObject = Clipboard.GetDataObject()
        Dim lsClip As String
        Dim lsRowArr(), lsColArr() As String
        Dim liRow, liCol As Integer

        If loDataObj.GetDataPresent(DataFormats.Text) Then

            With aoGrid

                ' Redraw is switched off during the cell writes and switched back on only at the
                ' end.
                .Redraw = False

                'Get Text from Clipboard
                lsClip = CStr(loDataObj.GetData(DataFormats.Text)).Trim

                If lsClip.IndexOf(vbCrLf) > 0 Then
                    'WINDOWS EXPLORER
                    lsRowArr = Regex.Split(lsClip, vbCrLf)
                ElseIf lsClip.IndexOf(Chr(13)) > 0 Then
                    'EXCEL
                    lsRowArr = Regex.Split(lsClip, Chr(13))
                Else
                    lsRowArr = New String() {lsClip}
                End If

                For liRow = 0 To lsRowArr.GetUpperBound(0)
                    ' For example, with rows 5 to 6 selected, a three-row paste fills rows 5 and 6
                    ' and ignores the third row.
                    If .Selection.TopRow + liRow <= .Selection.BottomRow Then

                        ' A tab is not a regex metacharacter, so Regex.Split splits on it
                        ' literally.
                        lsColArr = Regex.Split(lsRowArr(liRow), lsSplitOn)

                        For liCol = 0 To lsColArr.GetUpperBound(0)

                            If .Selection.LeftCol + liCol <= .Selection.RightCol Then

                                .Item(.Selection.TopRow + liRow, .Selection.LeftCol + liCol) = lsColArr(liCol)

                            End If

                        Next liCol

                    End If

                Next liRow

                .Redraw = True

            End With

        End If

    End Sub

    Public Function StringToInt32(ByVal asText As String) As Integer

        ' Text that IsNumeric rejects gives 0. Accepted text goes through CInt, which rounds half
        ' to even, so "2.5" gives 2.
        If IsNumeric(asText) Then
            Return CInt(asText)
        Else
            Return 0
        End If

    End Function

    Public Function StringToSingle(ByVal asText As String) As Single

        ' An empty text or a lone decimal point or minus sign, as left by a partly typed
        ' number, counts as 0 instead of reaching CSng.
        If asText.Equals(".") OrElse asText.Equals("-") OrElse asText.Length = 0 Then
            Return 0
        Else
            ' Any other non-numeric text still reaches CSng and throws InvalidCastException.
            Return CSng(asText)
        End If

    End Function

#End Region

End Module
