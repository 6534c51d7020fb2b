Namespace My
  Partial Friend Class MyApplication
    Protected Overrides Sub OnCreateMainForm()
      Me.MainForm = Global.Kopie_eines_Teiles.Benutzerdefinierte_Eigenschaften_auslesen
    End Sub
  End Class
End Namespace
