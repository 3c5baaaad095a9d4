''' <summary>
''' Design-table lookups for proportioning a mix. They give air content by exposure and maximum
''' aggregate size, bulk coarse-aggregate volume adjusted by the fine aggregate's modulus, and
''' fitted curves for the water-to-cementitious ratio from strength and the water content from slump
''' and aggregate size. Aggregate size is an integer code from 1 to 8; a code outside that range
''' matches no case.
''' </summary>
Module LookupTables
	''' <summary>
	''' Entrained concrete is looked up by exposure, then by size; non-entrained concrete ignores
	''' exposure. Example: entrained, Moderate, code 3 returns 5. Unmatched combinations return the
	''' default 0.
	''' </summary>
	Public Function AirContentTable(ByVal abEntrained As Boolean, ByVal aiExposure As Common.Enumerations.eExposure, ByVal aiMaxAggSize As Integer) As Single
		If abEntrained Then
			Select Case aiExposure
				Case Common.Enumerations.eExposure.Mild
					Select Case aiMaxAggSize
						Case 1
							Return 4.5
						Case 2
							Return 4

						Case 3
							Return 3.5

						Case 4
							Return 3

						Case 5
							Return 2.5

						Case 6
							Return 2

						Case 7
							Return 1.5

						Case 8
							Return 1
					End Select

				Case Common.Enumerations.eExposure.Moderate
					Select Case aiMaxAggSize
						Case 1
							Return 6
						Case 2
							Return 5.5

						Case 3
							Return 5

						Case 4
							Return 4.5

						Case 5
							Return 4.5

						Case 6
							Return 4

						Case 7
							Return 3.5

						Case 8
							Return 3
					End Select

				Case Common.Enumerations.eExposure.Severe
					Select Case aiMaxAggSize
						Case 1
							Return 7.5
						Case 2
							Return 7.0

						Case 3
							Return 6.0

						Case 4
							Return 6.0

						Case 5
							Return 5.5

						Case 6
							Return 5.0

						Case 7
							Return 4.5

						Case 8
							Return 4.0
					End Select
			End Select
		Else
			Select Case aiMaxAggSize
				Case 1
					Return 3

				Case 2
					Return 2.5

				Case 3
					Return 2

				Case 4
					Return 1.5

				Case 5
					Return 1

				Case 6
					Return 0.5

				Case 7
					Return 0.3

				Case 8
					Return 0.2
			End Select
		End If
	End Function

	Public Function BulkAggregateVolume(ByVal aiMaxAggSize As Integer, ByVal afFineAggModulus As Single) As Single
		Dim lfBVI As Double	' bulk volume of coarse aggregate
		Select Case aiMaxAggSize
			Case 1
				lfBVI = 0.74

			Case 2
				lfBVI = 0.83

			Case 3
				lfBVI = 0.9

			Case 4
				lfBVI = 0.95

			Case 5
				lfBVI = 0.99

			Case 6
				lfBVI = 1.02

			Case 7
				lfBVI = 1.06

			Case 8
				lfBVI = 1.11
		End Select

		' Each unit of fineness modulus lowers the base by 0.1. The value is then scaled by 1.1
		' and expressed as a percentage. Example: code 4 (0.95) with modulus 2.8 gives 0.67; times
		' 1.1 that is 0.737, returned as 73.7.
		Dim lfBVItemp As Double = -0.1 * afFineAggModulus + lfBVI
		Return CSng(100 * lfBVItemp * 1.1)
	End Function

	'W/CM = 1.2143E-08x2 - 0.00020014x + 1.088 (X = compressive strength)
	Public Function WaterCMRatio(ByVal abEntrained As Boolean, ByVal afCompStrength As Double) As Single
		' Example: entrained at a strength of 4000 gives 0.1943 - 0.8006 + 1.088, about 0.48.
		' Non-entrained at 4000 gives about 0.574.
		If abEntrained Then
			Return CSng(1.2143 * 10 ^ -8 * (afCompStrength ^ 2) - 0.00020014 * afCompStrength + 1.088)
		Else
			Return CSng(8.2143 * 10 ^ -9 * (afCompStrength ^ 2) - 0.00016964 * afCompStrength + 1.1214)
		End If
	End Function

	'Entrained
	'W= 252.267563 + 31.7822189 X Ln(S) - 48.9955063 X (Ai)
	'Nonentrained
	'W= 283.767029 + 31.1315861 X Ln(S) - 62.35891 X (Ai)
	'S = slump (1.0 in gets set to 1.0)
	Public Function WaterContentTable(ByVal abEntrained As Boolean, ByVal aiMaxAggSize As Integer, ByVal afSlump As Double) As Single
		Dim lfAggregate As Double

		' The code is mapped to a nominal aggregate size, whose natural log enters the fitted
		' curve.
		Select Case aiMaxAggSize
			Case 1
				lfAggregate = 0.375

			Case 2
				lfAggregate = 0.5

			Case 3
				lfAggregate = 0.75

			Case 4
				lfAggregate = 1.0

			Case 5
				lfAggregate = 1.5

			Case 6
				lfAggregate = 2.0

			Case 7
				lfAggregate = 3.0

			Case 8
				lfAggregate = 6.0
		End Select

		Dim lfWater As Double
		If abEntrained Then
			' Slumps below 1 are clamped to 1, which makes the slump term zero. Example:
			' entrained, code 4 (size 1.0, log 0), slump 3 gives 252.27 + 31.78 × 1.0986, about
			' 287.2.
			If afSlump >= 1 Then
				lfWater = 252.267563 + 31.7822189 * CSng(Math.Log(afSlump)) - 48.9955063 * Math.Log(lfAggregate)
			Else
				lfWater = 252.267563 + 31.7822189 * CSng(Math.Log(1.0)) - 48.9955063 * Math.Log(lfAggregate)
			End If
		Else
			If afSlump >= 1 Then
				lfWater = 283.767029 + 31.1315861 * Math.Log(afSlump) - 62.35891 * Math.Log(lfAggregate)
			Else
				lfWater = 283.767029 + 31.1315861 * Math.Log(1.0) - 62.35891 * Math.Log(lfAggregate)
			End If
		End If

		Return CSng(lfWater)
	End Function
End Module
