' Declares the data structures and the entry point used to call the native mix optimization
' library through platform invoke. VB structures are laid out sequentially, and these hold
' fixed-size inline arrays, so field order, field types and SizeConst values make up a binary
' contract with the native side. TrialBatch takes an array of AnalysisFactor, fills an array of
' AnalysisBatch in place, and reports problems through a FortranEvent. Its return value is
' compared with cInt_SUCCESS. Each ToString override writes fields as one name and value per line.
Imports System.Runtime.InteropServices

Friend Module modFortran

    ''' <summary>
    ''' Return code of a successful native call.
    ''' </summary>
    Friend Const cInt_SUCCESS As Integer = 1

    ''' <summary>
    ''' Each ByValArray field is marshaled inline as exactly SizeConst elements, so the arrays must
    ''' be allocated before the structure is passed. A default instance holds Nothing for each
    ''' array.
    ''' </summary>
    Friend Structure AnalysisBatch
        Friend MixID As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11, ArraySubType:=UnmanagedType.I4)> Friend ConstituentType() As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10, ArraySubType:=UnmanagedType.R4)> Friend FactorValues() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11, ArraySubType:=UnmanagedType.R4)> Friend Gravimetric() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11, ArraySubType:=UnmanagedType.R4)> Public Volumetric() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5, ArraySubType:=UnmanagedType.R4)> Public CriterionValues() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5, ArraySubType:=UnmanagedType.R4)> Public Desirability() As Single
        Public OverallDesirability As Single

        Public Overrides Function ToString() As String
            Dim s As String = ""
            s &= "MixID: " & MixID.ToString & gsNewLine
            ' Returning early for MixID 0 stops a default instance, whose arrays are Nothing, from
            ' failing in the loops below.
            If MixID = 0 Then Return s
            Dim i As Integer
            For i = 0 To ConstituentType.Length - 1
                s &= "ConstituentType(" & i.ToString & "): " & ConstituentType(i).ToString & gsNewLine
            Next i
            For i = 0 To FactorValues.Length - 1
                s &= "FactorValues(" & i.ToString & "): " & FactorValues(i).ToString & gsNewLine
            Next i
            For i = 0 To Gravimetric.Length - 1
                s &= "Gravimetric(" & i.ToString & "): " & Gravimetric(i).ToString & gsNewLine
            Next i
            For i = 0 To Volumetric.Length - 1
                s &= "Volumetric(" & i.ToString & "): " & Volumetric(i).ToString & gsNewLine
            Next i
            For i = 0 To CriterionValues.Length - 1
                s &= "CriterionValues(" & i.ToString & "): " & CriterionValues(i).ToString & gsNewLine
            Next i
            For i = 0 To Desirability.Length - 1
                s &= "Desirability(" & i.ToString & "): " & Desirability(i).ToString & gsNewLine
            Next i
            s &= "OverallDesirability: " & OverallDesirability.ToString & gsNewLine
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' Receives a message from the native call. Each ByValTStr field is a fixed 256-character
    ''' inline buffer, and longer text is truncated when marshaled.
    ''' </summary>
    Friend Structure FortranEvent
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public Description As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=256)> Public Source As String
        Public Number As Integer
        ''' <summary>
        ''' This field uses the event log's own enum type, so the integer written by the native code
        ''' reads directly as an event type.
        ''' </summary>
        Public [Type] As LORDATIX.EventLog.eEventType
    End Structure

    Friend Structure ModelOptions
        ''' <summary>
        ''' Enum fields are marshaled as their underlying integer type.
        ''' </summary>
        Public TransformationType As eTransformation
        Public Offset As Single
        Public Power As Single
        Public ModelSelection As eModelSelection

        Public Overrides Function ToString() As String
            Dim s As String = ""
            s &= "TransformationType: " & TransformationType.ToString & gsNewLine
            s &= "Offset: " & Offset.ToString & gsNewLine
            s &= "Power: " & Power.ToString & gsNewLine
            s &= "ModelSelection: " & ModelSelection.ToString & gsNewLine
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' Every array keeps its full SizeConst length whatever NumTerms is, and ToString prints all of
    ''' their elements rather than only NumTerms of them.
    ''' </summary>
    Friend Structure ModelFitting
        Public NumTerms As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=66, ArraySubType:=UnmanagedType.I4)> Public Term1() As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=66, ArraySubType:=UnmanagedType.I4)> Public Term2() As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=66, ArraySubType:=UnmanagedType.I4)> Public ActivatedTerms() As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=66, ArraySubType:=UnmanagedType.R4)> Public FittedCoeff() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=330, ArraySubType:=UnmanagedType.R4)> Public FittedCoeffStats() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=260, ArraySubType:=UnmanagedType.R4)> Public RegressorStats() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15, ArraySubType:=UnmanagedType.R4)> Public AnalysisVariances() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10, ArraySubType:=UnmanagedType.R4)> Public LackOfFitTest() As Single

        Public Overrides Function ToString() As String
            Dim s As String = ""
            s &= "NumTerms: " & NumTerms.ToString & gsNewLine
            ' This is the same early return as in AnalysisBatch: with NumTerms at 0, a default
            ' instance with Nothing arrays prints only its count.
            If NumTerms = 0 Then Return s
            Dim i As Integer
            For i = 0 To Term1.Length - 1
                s &= "Term1(" & i.ToString & "): " & Term1(i).ToString & gsNewLine
            Next i
            For i = 0 To Term2.Length - 1
                s &= "Term2(" & i.ToString & "): " & Term2(i).ToString & gsNewLine
            Next i
            For i = 0 To ActivatedTerms.Length - 1
                s &= "ActivatedTerms(" & i.ToString & "): " & ActivatedTerms(i).ToString & gsNewLine
            Next i
            For i = 0 To FittedCoeff.Length - 1
                s &= "FittedCoeff(" & i.ToString & "): " & FittedCoeff(i).ToString & gsNewLine
            Next i
            For i = 0 To FittedCoeffStats.Length - 1
                s &= "FittedCoeffStats(" & i.ToString & "): " & FittedCoeffStats(i).ToString & gsNewLine
            Next i
            For i = 0 To RegressorStats.Length - 1
                s &= "RegressorStats(" & i.ToString & "): " & RegressorStats(i).ToString & gsNewLine
            Next i
            For i = 0 To AnalysisVariances.Length - 1
                s &= "AnalysisVariances(" & i.ToString & "): " & AnalysisVariances(i).ToString & gsNewLine
            Next i
            For i = 0 To LackOfFitTest.Length - 1
                s &= "LackOfFitTest(" & i.ToString & "): " & LackOfFitTest(i).ToString & gsNewLine
            Next i

            Return s
        End Function
    End Structure

    ''' <summary>
    ''' A Declare without a charset uses ANSI marshaling, so the 256-character strings in
    ''' FortranEvent are passed as byte buffers. The In and Out attributes on the batch array copy
    ''' the values written by the native routine back into the managed elements. iTrialbatch and
    ''' aoFortranEvent are passed by reference and can be updated by the call.
    ''' </summary>
    Public Declare Function TrialBatch Lib "BRAVAREN_PCCMixOpt.dll" (
        ByVal atAnalysisFactor() As AnalysisFactor,
        <[In](), Out()> ByVal atAnalysisBatch() As AnalysisBatch,
        ByRef iTrialbatch As Integer,
        ByRef aoFortranEvent As FortranEvent) As Integer

    ''' <summary>
    ''' Both arrays hold ten inline elements. ToString skips them when NumPoints is 0, which also
    ''' protects a default instance whose arrays are Nothing.
    ''' </summary>
    Friend Structure DesirabilityCurve
        Public NumPoints As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10, ArraySubType:=UnmanagedType.R4)> Public Values() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10, ArraySubType:=UnmanagedType.R4)> Public Desirability() As Single
        Public Importance As Single

        Public Overrides Function ToString() As String
            Dim s As String = ""
            s &= "NumPoints: " & NumPoints.ToString & gsNewLine
            If NumPoints = 0 Then Return s
            Dim i As Integer
            For i = 0 To Values.Length - 1
                s &= "Values(" & i.ToString & "): " & Values(i).ToString & gsNewLine
            Next i
            For i = 0 To Desirability.Length - 1
                s &= "Desirability(" & i.ToString & "): " & Desirability(i).ToString & gsNewLine
            Next i
            s &= "Importance: " & Importance.ToString & gsNewLine
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' Unlike the other structures, this one has no early return, so ToString needs all three
    ''' arrays allocated. Example: 32 actual, 32 predicted and 384 detail values give 448 lines.
    ''' </summary>
    Friend Structure CaseStatistics
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32, ArraySubType:=UnmanagedType.R4)> Public Actual() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32, ArraySubType:=UnmanagedType.R4)> Public Predicted() As Single
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=384, ArraySubType:=UnmanagedType.R4)> Public StatDetails() As Single

        Public Overrides Function ToString() As String
            Dim s As String = ""
            Dim i As Integer
            For i = 0 To Actual.Length - 1
                s &= "Actual(" & i.ToString & "): " & Actual(i).ToString & gsNewLine
            Next i
            For i = 0 To Predicted.Length - 1
                s &= "Predicted(" & i.ToString & "): " & Predicted(i).ToString & gsNewLine
            Next i
            For i = 0 To StatDetails.Length - 1
                s &= "StatDetails(" & i.ToString & "): " & StatDetails(i).ToString & gsNewLine
            Next i
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' Has only scalar fields, so no per-element array conversion is needed. eFactorType is
    ''' marshaled as its underlying integer, and the field order must match the native record.
    ''' </summary>
    Friend Structure AnalysisFactor
        Public [Type] As eFactorType
        Public Fixed As Integer
        Public FixedValue As Single
        Public Minimum As Single
        Public Maximum As Single
        Public SpecificGravity As Single
        Public Cost As Single
        Public AggregateUnit As Integer

        ''' <summary>
        ''' Prints all eight fields, whatever Type is.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = ""
            s &= "Type: " & [Type].ToString & gsNewLine
            s &= "Fixed: " & Fixed.ToString & gsNewLine
            s &= "FixedValue: " & FixedValue.ToString & gsNewLine
            s &= "Minimum: " & Minimum.ToString & gsNewLine
            s &= "Maximum: " & Maximum.ToString & gsNewLine
            s &= "SpecificGravity: " & SpecificGravity.ToString & gsNewLine
            s &= "Cost: " & Cost.ToString & gsNewLine
            s &= "AggregateUnit: " & AggregateUnit.ToString & gsNewLine
            Return s
        End Function

    End Structure

End Module
