''' <summary>
''' Shared helpers for the program. LogEvent and LogTrace pass an exception or a trace call on to
''' goEventLog, and they do nothing while goEventLog is Nothing, so no logging happens until a
''' caller assigns it. StringToSingle reads a lone "." as 0 and converts any other text with CType.
''' ActualDayOfYear adds one day to dates after February in non-leap years, so each date gets the
''' number it would have in a 366-day year.
''' </summary>
Friend Module Globals

#Region "  Declarations  "

    Friend gsNewLine As String = System.Environment.NewLine
    Friend goEventLog As LORDATIX.EventLog
    Friend goStatus As Compass.Common.Status

#End Region

#Region "  Methods  "

    Friend Sub LogEvent(ByVal aoException As Exception, Optional ByVal aiEventType As LORDATIX.EventLog.eEventType = LORDATIX.EventLog.eEventType.Error)
        If goEventLog IsNot Nothing Then
            goEventLog.AddEvent(aoException, aiEventType)
        End If
    End Sub
    Friend Sub LogTrace(ByVal asSource As String, ByVal asMethod As String, ByVal asParameters As String)
        If goEventLog IsNot Nothing Then
            goEventLog.AddTrace(asSource, asMethod, asParameters)
        End If
    End Sub

    Friend Function StringToSingle(ByVal asText As String) As Single
        If asText.Equals(".") Then
            Return 0
        Else
            Return CType(asText, Single)
        End If
    End Function

    Friend Function ActualDayOfYear(ByVal adDate As Date) As Int32
        Dim iDay As Int32 = adDate.DayOfYear
        If Date.IsLeapYear(adDate.Year) = False And adDate.Month > 2 Then iDay += 1
        Return iDay
    End Function

#End Region

End Module
