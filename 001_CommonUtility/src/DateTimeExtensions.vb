Public Module DateTimeExtensions

	''' <summary>
	''' Converts any Date to ISO 8601 format.
	''' </summary>
	<Runtime.CompilerServices.Extension> _
	Public Function ToIso8601(date1 As DateTime) As String
		' The "s" pattern ignores culture and writes no fractions or offset.
		Dim br8601 As String = date1.ToString ("s")

		Return br8601
	End Function

End Module
