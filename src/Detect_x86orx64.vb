''' <summary>
''' Reads AddressWidth from the first Win32_Processor row through WMI and returns "64" if it
''' contains "64", otherwise "x86". Any failure or empty result gives "64".
''' </summary>
Public Class Detect_x86orx64
	Public Shared Function Detect_x86x64() As String
		Try
			Dim objWMIService As Object = GetObject("winmgmts:root\cimv2")
			Dim objItems As Object = objWMIService.ExecQuery("SELECT * FROM win32_processor")
			Dim i As Object

			For Each i In objItems
				Dim result As String = i.AddressWidth.ToString
				If InStr(result.ToLower, "64", CompareMethod.Binary) > 0 Then
					Return "64"
				Else
					Return "x86"
				End If
			Next
		Catch
		End Try
		Return "64"
	End Function

End Class
