' Shared assembly state: the host's event log and the status object, logging helpers that do
' nothing until a log is assigned, and a text-to-Single parser.
Option Strict On
Option Explicit On
Option Infer Off

Module Globals
  Public goEventLog As LORDATIX.EventLog
Public goStatus As Common.Status

Public Sub LogEvent(ByVal aoException As Exception, Optional ByVal aiEventType As LORDATIX.EventLog.eEventType = LORDATIX.EventLog.eEventType.Unexpected)
	If (Not (goEventLog Is Nothing)) Then
		goEventLog.AddEvent(aoException, aiEventType)
	End If
End Sub

Public Sub LogTrace(ByVal asSource As String, ByVal asMethod As String, ByVal asParameters As String)
	If (Not (goEventLog Is Nothing)) Then
		goEventLog.AddTrace(asSource, asMethod, asParameters)
	End If
End Sub

Public Function StringToSingle(ByVal asText As String) As Single
	' A lone decimal point being typed reads as 0. Any other non-numeric text returns the default
	' Single, which is 0.
	If asText.Equals(".") Then									' inprogress
		Return 0
	Else
		If IsNumeric(asText) Then
			Return CSng(asText)
		End If
	End If
End Function
End Module
