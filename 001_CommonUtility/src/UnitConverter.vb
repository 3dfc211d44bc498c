' Converts lengths between millimetres, inches, hundredths of an inch and pixels, using 25.4 mm
' per inch throughout. The hundredths-of-an-inch conversions match the unit of
' System.Drawing.Printing.Margins, so page margins given in millimetres can become a Margins
' value. Each function is a separate calculation with no shared state.
Option Explicit On
Option Infer Off

Imports System.Drawing.Printing

Public Module UnitConverter

	''' <summary>
	''' 1毫米=0.0393701英寸
	''' 1英寸=25.4毫米
	''' </summary>
	Public Function MillimeterToInch(ByVal mm As Single) As Single
		Return mm/25.4F '英寸和毫米的转换公式是：1英寸=25.4毫米=72磅，1磅=0.0138英寸。 
	End Function

	''' <summary>
	''' 1毫米=0.0393701英寸
	''' 1英寸=25.4毫米
	''' </summary>
	Public Function PercentInchToMillimeter(ByVal percentInch As Single) As Single
		' The input is in hundredths of an inch, so 100 gives 25.4 mm.
		Return percentInch / 100 * 25.4F
	End Function

	''' <summary>
	''' 毫米转换为英寸
	''' </summary>
	Public Function MillimeterToPercentInch(margins As Margins) As Margins

		' Each side is scaled to hundredths of an inch and rounded to even before it goes into the
		' Integer constructor, so 10 mm becomes 39.
		Return New Margins _
		  (Math.Round (margins.Left * 100 / 25.4), Math.Round (margins.Top * 100 / 25.4), _
		  Math.Round (margins.Right * 100 / 25.4), Math.Round (margins.Bottom * 100 / 25.4))

	End Function

	Public Function MillimeterToPixel(ByVal mm As Single, ByVal dpi As Integer) As Single
		' For example, 25.4 mm at 96 dpi gives 96 pixels, and the result may be fractional.
		Return mm/25.4F * dpi
	End Function

End Module
