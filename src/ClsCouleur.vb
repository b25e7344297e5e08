''' <summary>
''' Wraps one color; the integer form keeps the low 24 RGB bits, fully opaque.
''' </summary>
Friend Class ClsCouleur

	Public AColor As System.Drawing.Color

	Public Sub New(vColor As System.Drawing.Color)
		AColor = vColor
	End Sub
	Public Sub New(vColor As Integer)
		AColor = System.Drawing.Color.FromArgb(vColor And 16777215 Or -16777216)
	End Sub

End Class
