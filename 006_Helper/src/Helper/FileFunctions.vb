Namespace Helper
Public Class FileFunctions
	''' <summary>
	''' Scales to the largest unit the count strictly exceeds, rounding to three decimals.
	''' </summary>
	Shared Function GetByteSizeString(ByVal lngByteLength As Long) As String


		' Each threshold is strict, so 1024 prints as "1024 bytes" and 1536 prints as "1.5 KB".
		If lngByteLength > 1099511627776 Then
			Return Math.Round(lngByteLength / 1024 / 1024 / 1024 / 1024, 3) & " TB"
		ElseIf lngByteLength > 1073741824 Then
			Return Math.Round(lngByteLength / 1024 / 1024 / 1024, 3) & " GB"
		ElseIf lngByteLength > 1048576 Then
			' Exactly 1048576 fails this test and prints as 1024 KB.
			Return Math.Round(lngByteLength / 1024 / 1024, 3) & " MB"
		ElseIf lngByteLength > 1024 Then
			Return Math.Round(lngByteLength / 1024, 3) & " KB"
		End If

		' Zero and negative counts fall through unscaled, so -2048 gives "-2048 bytes".
		Return lngByteLength.ToString & " bytes"

	End Function
End Class
End Namespace
