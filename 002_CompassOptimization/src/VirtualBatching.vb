' Passes trial concrete mixes to a native mix-optimization library to predict ultimate shrinkage
' and strength, and estimates slump from a closed-form regression. The three native wrappers share
' one pattern. Each creates a fresh FortranEvent and hands the mix over by reference, so the
' library can write results back into it. A thrown exception is logged rather than rethrown. A
' return code equal to modFortran.cInt_SUCCESS yields True; otherwise the event's source, type and
' description are added to goEventLog and the function ends without a Return, so it yields False.
Imports Compass.Common
Imports LORDATIX.Units
Imports LORDATIX.Utility

'The module serves as a bridge/interface between pavement design and mix design


Module VirtualBatching

#Region " DLL Declares "

    ''' <summary>
    ''' VirtualMix is marshalled by reference, so its field order and types must match the layout
    ''' the library expects; the predicted shrinkage comes back through afShrinkage.
    ''' </summary>
    Private Declare Function PCCUltShrinkPrd Lib "TGF_PCCMixOpt.dll" (ByRef aoTrialMix As VirtualMix, ByRef afShrinkage As Single, ByRef aoFortranEvent As modFortran.FortranEvent) As Integer

    Private Declare Function VBStrengthNoData Lib "TGF_PCCMixOpt.dll" (ByRef aoTrialMix As VirtualMix, ByRef aoFortranEvent As modFortran.FortranEvent) As Integer
    ''' <summary>
    ''' Only this entry point uses an explicit Alias, binding to the module-qualified exported name.
    ''' </summary>
    Private Declare Function VBSTRENGTHWITHDATA Lib "TGF_PCCMixOpt.dll" Alias "TGF_PCCMIXOPT_MOD_mp_VBSTRENGTHWITHDATA" (ByRef aoTrialMix As VirtualMix, ByRef aoTestMix As VirtualMix, ByRef aoFortranEvent As modFortran.FortranEvent) As Integer

#End Region 'DLL Declares -------------------------------------------------------------------------------------------

#Region " Constants "
#End Region 'Constants --------------------------------------------------------------------------------------------


#Region " Types and Structures"

    ''' <summary>
    ''' These numeric values are passed straight to the native code, so they must not be renumbered.
    ''' </summary>
    Friend Enum eFortranCementType As Integer
        TypeI = 1
        TypeIP = 2
        TypeIS = 3
        TypeII = 4
        TypeIII = 5
        TypeIV = 6
        TypeV = 7
    End Enum

    ''' <summary>
    ''' This is the shared input/output record for all native calls; reordering or retyping fields
    ''' changes the memory layout the library sees.
    ''' </summary>
    Friend Structure VirtualMix
        Dim StrengthType As eStrengthType
        Dim Age As Integer
        Dim CementType As eFortranCementType
        Dim Strength As Single
        Dim WaterToCement As Single
        Dim Cement As Single
        Dim Water As Single
        Dim FineAggregate As Single
        Dim CoarseAggregate As Single
        Dim FlyAsh As Single
        Dim Slag As Single
        Dim SilicaFume As Single
        Dim AirContent As Single
    End Structure

    ''' <summary>
    ''' These values cross into the native library unchanged, so keep them fixed.
    ''' </summary>
    Friend Enum eStrengthType As Integer
        ThirdPointFlexural = 1
        CenterPointFlexural = 2
        Compressive = 3
        IndirectTensile = 4
    End Enum

#End Region 'Types and Structures ------------------------------------------------------------------------------------

#Region " Properties "
#End Region 'Properties ---------------------------------------------------------------------------------------------

#Region " Methods "

    Friend Function VirtualBatchingShrinkage(ByRef aoMix As VirtualMix, ByRef afShrinkage As Single) As Boolean

        Dim liRet As Integer
        Dim loEvent As New modFortran.FortranEvent

        Try

            liRet = PCCUltShrinkPrd(aoMix, afShrinkage, loEvent)

        Catch ex As Exception
            LogEvent(ex, LORDATIX.EventLog.eEventType.Error)
        End Try

        If liRet = modFortran.cInt_SUCCESS Then Return True

        goEventLog.AddEvent(loEvent.Source, "", "", loEvent.Type, loEvent.Description, "")

    End Function

    ''' <summary>
    ''' Returns slump from water mass using a log-linear fit in maximum aggregate size, with
    ''' separate coefficients for air-entrained and non-entrained mixes.
    ''' </summary>
    Friend Function VirtualBatchingSlump(ByVal abEntrained As Boolean, ByVal aiMaxAggSize As Integer, ByVal afWaterMass As Double) As Single

        Dim ldAggSize As Double

        ' Codes 1 to 8 map to ascending sizes. Any other code leaves ldAggSize at 0, whose
        ' logarithm is negative infinity, which drives the exponent to negative infinity and the
        ' slump to 0.
        Select Case aiMaxAggSize
            Case 1
                ldAggSize = 0.375
            Case 2
                ldAggSize = 0.5
            Case 3
                ldAggSize = 0.75
            Case 4
                ldAggSize = 1
            Case 5
                ldAggSize = 1.5
            Case 6
                ldAggSize = 2
            Case 7
                ldAggSize = 3
            Case 8
                ldAggSize = 6
        End Select

        Dim ldSlump As Double

        If abEntrained = True Then
            ' Example: with size code 4 (size 1, log 0) and water mass 252.267563 the exponent is
            ' 0, so slump is 1; each further 31.7822189 of water multiplies slump by e.
            ldSlump = Math.Exp((afWaterMass - 252.267563 + 48.9955063 * Math.Log(ldAggSize)) / 31.7822189)
        Else
            ldSlump = Math.Exp((afWaterMass - 283.767029 + 62.35891 * Math.Log(ldAggSize)) / 31.1315861)
        End If

        Return CSng(ldSlump)

    End Function

    ''' <summary>
    ''' Any values the library writes into aoMix reach the caller because it is passed ByRef.
    ''' </summary>
    Friend Function CalcStrengthNoData(ByRef aoMix As VirtualMix) As Boolean

        Dim liRet As Integer
        Dim loEvent As New modFortran.FortranEvent

        Try

            liRet = VBStrengthNoData(aoMix, loEvent)

        Catch ex As Exception
            LogEvent(ex, LORDATIX.EventLog.eEventType.Error)
        End Try

        If liRet = modFortran.cInt_SUCCESS Then Return True

        goEventLog.AddEvent(loEvent.Source, "", "", loEvent.Type, loEvent.Description, "")

    End Function

    ''' <summary>
    ''' aoTestMix is ByVal, so the library receives a local copy and any changes it makes to the
    ''' test mix do not reach the caller, unlike aoMix.
    ''' </summary>
    Friend Function CalcStrengthWithData(ByRef aoMix As VirtualMix, ByVal aoTestMix As VirtualMix) As Boolean

        Dim liRet As Integer
        Dim loEvent As New modFortran.FortranEvent

        Try

            liRet = VBSTRENGTHWITHDATA(aoMix, aoTestMix, loEvent)

        Catch ex As Exception
            LogEvent(ex, LORDATIX.EventLog.eEventType.Error)
        End Try

        If liRet = modFortran.cInt_SUCCESS Then Return True

        goEventLog.AddEvent(loEvent.Source, "", "", loEvent.Type, loEvent.Description, "")

    End Function

#End Region 'Methods ------------------------------------------------------------------------------------------------

End Module
