' Converts hue, saturation and brightness to an RGB Color and uses that to lighten a color. The
' math treats V as HSL lightness, the same quantity Color.GetBrightness returns, so GetHue,
' GetSaturation and GetBrightness can be passed straight back in.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math

Public Class ColorEx
	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function ColorHSVtoRGB(ByVal H As Single, ByVal S As Single, ByVal V As Single) As System.Drawing.Color

		Dim cR, cG, cB As Single
		If H < 0.0F Then
			H = 0.0F
		ElseIf H >= 360.0F Then
			' Keeps H/60 below 6, so sextant stays in 0..5 and one Select Case branch always
			' matches.
			H = 359.9999F
		End If
		If S < 0.0F Then
			S = 0.0F
		ElseIf S > 1.0F Then
			S = 1.0F
		End If
		If V < 0.0F Then
			V = 0.0F
		ElseIf V > 1.0F Then
			V = 1.0F
		End If

		If S = 0.0F Then
			cR = V
			cG = V
			cB = V
			Return System.Drawing.Color.FromArgb(CType(cR * 255.0F, Integer), CType(cG * 255.0F, Integer), CType(cB * 255.0F, Integer))
		End If

		Dim max, min As Single
		' max is the chroma. For example, H=0, S=1, V=0.5 gives max=1, min=0, sextant 0 and
		' middle=0, which yields (255,0,0).
		If V < 0.5F Then
			max = 2.0F * S * V
		Else
			max = 2.0F * S * (1.0F - V)
		End If
		min = V - (max / 2.0F)

		Dim temp, hueTemp As Single
		hueTemp = H / 60
		Dim sextant As Integer
		sextant = Floor(hueTemp)
		temp = hueTemp - sextant

		Dim middle As Single
		If sextant Mod 2 = 0 Then
			middle = V + (max * (temp - 0.5F))
		Else
			middle = V - (max * (temp - 0.5F))
		End If

		Select Case sextant
			Case 0
				cR = max + min
				cG = middle
				cB = min
			Case 1
				cR = middle
				cG = max + min
				cB = min
			Case 2
				cR = min
				cG = max + min
				cB = middle
			Case 3
				cR = min
				cG = middle
				cB = max + min
			Case 4
				cR = middle
				cG = min
				cB = max + min
			Case 5
				cR = max + min
				cG = min
				cB = middle
		End Select

		Return System.Drawing.Color.FromArgb(CType(cR * 255.0F, Integer), CType(cG * 255.0F, Integer), CType(cB * 255.0F, Integer))

	End Function

	<System.Diagnostics.DebuggerStepThrough()> _
	Public Shared Function IncreaseBrightness(ByVal color As Color, ByVal mpf As Single) As System.Drawing.Color

		Dim H As Single = color.GetHue()
		Dim S As Single = color.GetSaturation()
		Dim V As Single = color.GetBrightness()
		' Moves V the fraction mpf of the way toward 1: V=0.4 with mpf=0.5 gives 0.7, and mpf=1
		' gives white. The returned color is opaque.
		V = V + (1.0F - V) * mpf
		Return ColorHSVtoRGB(H, S, V)

	End Function

End Class
