''' <summary>
''' Ensures the "Schedule" and "Appinfo" services are running, handling each in turn: a stopped one
''' gets startup type Manual, then Start and a two-second wait. Returns True only if both were
''' already running or started without raising.
''' </summary>
Public Class DetectTaskSchedulerEnabled
	Public Shared Function EnableTaskScheduler() As Boolean
		'запуск/включение планировщика заданий
		Dim s_schedule As Boolean = False
		Dim sc As New ServiceControllerExtended.ServiceControllerEx("Schedule")
		If sc.Status <> ServiceProcess.ServiceControllerStatus.Running Then
			Try
				' The startup type is changed first so that a disabled service can be started; a
				' failure here is ignored and Start is still tried.
				sc.StartupType = "Manual"
				sc.Refresh()
				Application.DoEvents()
			Catch ex As Exception
			End Try
			Try
				sc.Start()
				System.Threading.Thread.Sleep(2000)
				s_schedule = True
			Catch
			End Try
		Else
			s_schedule = True
		End If

		Dim s_Appinfo As Boolean = False
		sc = New ServiceControllerExtended.ServiceControllerEx("Appinfo")
		If sc.Status <> ServiceProcess.ServiceControllerStatus.Running Then
			Try
				sc.StartupType = "Manual"
				sc.Refresh()
				Application.DoEvents()
			Catch ex As Exception

			End Try
			Try
				sc.Start()
				System.Threading.Thread.Sleep(2000)
				s_Appinfo = True
			Catch
			End Try
		Else
			s_Appinfo = True
		End If
		If s_schedule = False OrElse s_Appinfo = False Then
			Return False
		End If
		Return True
	End Function
End Class
