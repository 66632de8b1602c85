''' <summary>
''' Converts byte counts to display text: FormatBytes scales to a fitting unit and returns the
''' number and suffix separately, while the other functions each format for one fixed unit.
''' </summary>
Public Class FormatUnit
	
	Public Shared Function FormatBytes(ByVal Bytes As Long) As String()
		Dim Temp(1) As String
		Try
			Dim doubleBytes As Double = Bytes
			Dim i As Integer = 0
			Dim suf As String() = New String() {" Bytes", " KB", " MB", " GB", " TB", " PB"}
			' Divides while the value is above 768, so 1000 bytes becomes 0.9765625 with i = 1.
			' After rounding to one decimal, that shows as "1" with " KB".
			While doubleBytes > 768
				doubleBytes /= 1024
				i = i + 1
			End While

			doubleBytes = CInt((doubleBytes * 10)) * 0.1
			Temp(0) = doubleBytes.ToString()
			Temp(1) = suf(i)
			Return Temp
		Catch
			Temp(0) = Bytes.ToString()
			Temp(1) = " Bytes"
			Return Temp
		End Try
	End Function

	Public Shared Function GetFormatedByte(ByVal Bytes As Long) As String
		Try
			Return Format(Bytes, "0.##")
		Catch ex As Exception
		End Try
		Return ""
	End Function

	Public Shared Function GetFormatedKB(ByVal Bytes As Long) As String
		Try
			Return Format(Bytes / 1024, "0.#")
		Catch ex As Exception
		End Try
		Return ""
	End Function

	Public Shared Function GetFormatedMB(ByVal Bytes As Long) As String
		Try
			Return Format(Bytes / 1024 / 1024, "0.#")
		Catch ex As Exception
		End Try
		Return ""
	End Function

	Public Shared Function GetFormatedGB(ByVal Bytes As Long) As String
		Try
			Return Format(Bytes / 1024 / 1024 / 1024, "0.#")
		Catch ex As Exception
		End Try
		Return ""
	End Function
End Class
