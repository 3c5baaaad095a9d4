' Stand-in for the maker's utility library: XML event and trace log, written from the program's calls.

Imports System.Xml

Namespace LORDATIX

    ''' <summary>
    ''' Keeps an XML file of events (errors) and, while TraceEnabled is set, trace entries (which
    ''' routine ran with which parameters). Every entry is written to the file at once.
    ''' </summary>
    Public Class EventLog

        ''' <summary>Kind of an event. Also filled in by native code, so it is a 32-bit value.</summary>
        Public Enum eEventType As Integer
            Critical = 1
            [Error] = 2
            Unexpected = 3
        End Enum

        ''' <summary>One entry of the log as read back from the file.</summary>
        Public Class Entry
            Public [Date] As DateTime
            Public Trace As Boolean
            Public [Type] As eEventType
            Public Source As String
            Public Method As String
            Public Parameters As String
            Public Message As String
            Public Detail As String
        End Class

        Private Shared moCurrent As EventLog

        Private msFile As String
        Private mbTraceEnabled As Boolean
        Private ReadOnly moLock As New Object

        ''' <summary>Opens (or, on the first entry, creates) the log file.</summary>
        Public Sub New(ByVal asFile As String)
            msFile = asFile
            moCurrent = Me
        End Sub

        ''' <summary>The log opened last, so that a viewer can find it without being handed it.</summary>
        Public Shared ReadOnly Property Current() As EventLog
            Get
                Return moCurrent
            End Get
        End Property

        ''' <summary>When False, AddTrace writes nothing.</summary>
        Public Property TraceEnabled() As Boolean
            Get
                Return mbTraceEnabled
            End Get
            Set(ByVal Value As Boolean)
                mbTraceEnabled = Value
            End Set
        End Property

        Public Overloads Sub AddEvent(ByVal aoException As Exception)
            AddEvent(aoException, eEventType.Error)
        End Sub

        Public Overloads Sub AddEvent(ByVal aoException As Exception, ByVal aeType As eEventType)
            Dim lsMethod As String = ""
            If aoException.TargetSite IsNot Nothing Then
                lsMethod = aoException.TargetSite.Name
                If aoException.TargetSite.DeclaringType IsNot Nothing Then
                    lsMethod = aoException.TargetSite.DeclaringType.FullName & "." & lsMethod
                End If
            End If
            AddEvent(aoException.Source, lsMethod, "", aeType, aoException.Message, aoException.ToString)
        End Sub

        Public Overloads Sub AddEvent(ByVal asSource As String, ByVal asMethod As String, ByVal asParameters As String, _
                                      ByVal aeType As eEventType, ByVal asMessage As String, ByVal asDetail As String)
            Dim loEntry As New Entry
            loEntry.Date = DateTime.Now
            loEntry.Trace = False
            loEntry.Type = aeType
            loEntry.Source = asSource
            loEntry.Method = asMethod
            loEntry.Parameters = asParameters
            loEntry.Message = asMessage
            loEntry.Detail = asDetail
            Write(loEntry)
        End Sub

        Public Sub AddTrace(ByVal asSource As String, ByVal asMethod As String, ByVal asParameters As String)
            If Not mbTraceEnabled Then Return
            Dim loEntry As New Entry
            loEntry.Date = DateTime.Now
            loEntry.Trace = True
            loEntry.Source = asSource
            loEntry.Method = asMethod
            loEntry.Parameters = asParameters
            loEntry.Message = ""
            loEntry.Detail = ""
            Write(loEntry)
        End Sub

        ''' <summary>The events (abTrace False) or the trace entries (abTrace True), oldest first.</summary>
        Public Function Entries(ByVal abTrace As Boolean) As List(Of Entry)
            Dim loList As New List(Of Entry)
            Dim loDocument As XmlDocument
            SyncLock moLock
                loDocument = Load()
            End SyncLock
            For Each loNode As XmlElement In loDocument.DocumentElement.SelectNodes(If(abTrace, "Trace", "Event"))
                Dim loEntry As New Entry
                loEntry.Trace = abTrace
                DateTime.TryParse(loNode.GetAttribute("Date"), Globalization.CultureInfo.InvariantCulture, _
                                  Globalization.DateTimeStyles.RoundtripKind, loEntry.Date)
                If Not abTrace Then
                    Dim liType As Integer
                    Integer.TryParse(loNode.GetAttribute("Type"), liType)
                    loEntry.Type = CType(liType, eEventType)
                End If
                loEntry.Source = loNode.GetAttribute("Source")
                loEntry.Method = loNode.GetAttribute("Method")
                loEntry.Parameters = loNode.GetAttribute("Parameters")
                loEntry.Message = ChildText(loNode, "Message")
                loEntry.Detail = ChildText(loNode, "Detail")
                loList.Add(loEntry)
            Next
            Return loList
        End Function

        Private Shared Function ChildText(ByVal aoNode As XmlElement, ByVal asName As String) As String
            Dim loChild As XmlNode = aoNode.SelectSingleNode(asName)
            If loChild Is Nothing Then Return ""
            Return loChild.InnerText
        End Function

        Private Function Load() As XmlDocument
            Dim loDocument As New XmlDocument
            If IO.File.Exists(msFile) Then
                Try
                    loDocument.Load(msFile)
                    If loDocument.DocumentElement IsNot Nothing Then Return loDocument
                Catch ex As XmlException
                    ' An unreadable log is started again.
                End Try
                loDocument = New XmlDocument
            End If
            loDocument.AppendChild(loDocument.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            loDocument.AppendChild(loDocument.CreateElement("EventLog"))
            Return loDocument
        End Function

        Private Sub Write(ByVal aoEntry As Entry)
            SyncLock moLock
                Dim loDocument As XmlDocument = Load()
                Dim loNode As XmlElement = loDocument.CreateElement(If(aoEntry.Trace, "Trace", "Event"))
                loNode.SetAttribute("Date", aoEntry.Date.ToString("o", Globalization.CultureInfo.InvariantCulture))
                If Not aoEntry.Trace Then loNode.SetAttribute("Type", CInt(aoEntry.Type).ToString)
                loNode.SetAttribute("Source", If(aoEntry.Source, ""))
                loNode.SetAttribute("Method", If(aoEntry.Method, ""))
                loNode.SetAttribute("Parameters", If(aoEntry.Parameters, ""))
                If Not aoEntry.Trace Then
                    loNode.AppendChild(loDocument.CreateElement("Message")).InnerText = If(aoEntry.Message, "")
                    loNode.AppendChild(loDocument.CreateElement("Detail")).InnerText = If(aoEntry.Detail, "")
                End If
                loDocument.DocumentElement.AppendChild(loNode)
                loDocument.Save(msFile)
            End SyncLock
        End Sub

    End Class

End Namespace
