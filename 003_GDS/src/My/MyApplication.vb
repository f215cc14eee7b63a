Namespace My
	
	
	Partial Class MyApplication
		
		Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
			' Skips the prompt only when auto-connect is on and an address is saved.
			If My.Settings.AutoConnect AndAlso My.Settings.RemoteIP <> String.Empty Then
				MainForm = Global.GDS.MainForm
			Else
				' Startup runs before OnCreateMainForm, which is skipped once a main form is set
				' here, so the address prompt opens first.
				MainForm = Global.GDS.Form_IP
			End If

			
		End Sub
		
		Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
			e.BringToForeground = true
		End Sub
		
	End Class
	
End Namespace
