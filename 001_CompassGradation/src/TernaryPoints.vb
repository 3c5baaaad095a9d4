' Holds the chart's points. TernaryPoints is an ArrayList whose indexer casts items to
' TernaryPoint. TernaryPoint stores three fractions, the plotted X and Y that TernaryChart
' computes in its Y-up triangle space, and a color or a label text.
Option Explicit On 

Public Class TernaryPoints
	Inherits ArrayList
#Region " Friend methods and properties "

	Default Friend ReadOnly Property Item(ByVal aiIndex As Integer) As TernaryPoint
		Get
			Return DirectCast(MyBase.Item(aiIndex), TernaryPoint)
		End Get
	End Property

#End Region

   End Class

#Region " TernaryPoint Class "


Friend Class TernaryPoint

#Region " Public Fields "
	Public A As Single
	Public B As Single
	Public C As Single
	Public X As Single
	Public Y As Single
	Public Color As System.Drawing.Color
	''' <summary>
	''' Empty text makes Draw show a dot; the text constructor replaces it.
	''' </summary>
	Public Text As String = ""
#End Region

#Region " Friend methods and properties "

	Public Sub New(ByVal afA As Single, ByVal afB As Single, ByVal afC As Single, ByVal aiColor As System.Drawing.Color)

		A = afA
		B = afB
		C = afC
		Color = aiColor

	End Sub

	Public Sub New(ByVal afA As Single, ByVal afB As Single, ByVal afC As Single, ByVal asText As String)

		A = afA
		B = afB
		C = afC
		Text = asText

	End Sub

#End Region

End Class

#End Region
