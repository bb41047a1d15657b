Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Namespace Windows.Forms
	''' <summary>
	''' Contains some useful painting routines.
	''' </summary>
	<ComVisible(True)>  _
	Public Class DrawingMethods
		''' <summary>
		''' Used to blend two colors together.
		''' </summary>
		''' <param name="color1">Source color.</param>
		''' <param name="color2">Destination color.</param>
		''' <param name="percentage">The percentage of how much of the second color should be vissible.</param>
		''' <returns>The blended color.</returns>
		''' <remarks>If the percentage value is 0 the first color will be returned unchanged.</remarks>
		Public Shared Function InterpolateColors(ByVal color1 As Color, ByVal color2 As Color, ByVal percentage As Single) As Color
			' Blends each channel linearly, alpha included: from 200 to 100 at 0.25 gives 200 +
			' (-100 * 0.25) = 175.
			Dim sR, sG, sB, sA As Integer
			sR = color1.R
			sG = color1.G
			sB = color1.B
			sA = color1.A
			Dim dR, dG, dB, dA As Integer
			dR = color2.R
			dG = color2.G
			dB = color2.B
			dA = color2.A
			Dim uR, uG, uB, uA As Byte
			' Convert.ToByte rounds the result and throws OverflowException when it falls outside
			' 0 to 255, so a percentage outside 0 to 1 can fail.
			uR = Convert.ToByte(sR + ((dR - sR) * percentage))
			uG = Convert.ToByte(sG + ((dG - sG) * percentage))
			uB = Convert.ToByte(sB + ((dB - sB) * percentage))
			uA = Convert.ToByte(sA + ((dA - sA) * percentage))
			Return Color.FromArgb(uA, uR, uG, uB)
		End Function
	End Class
End Namespace
