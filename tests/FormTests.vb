Public Class FormTests
  <Fact>
  Public Sub StartOpensTheMainWindowAndClosingItEndsTheProgram()
    Dim main As Form = Nothing
    Dim controls As String() = Nothing
    Dim program As New Threading.Thread(
      Sub()
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                 timer.Stop()
                                 main = Application.OpenForms(0)
                                 controls = main.Controls.Cast(Of Control).Select(Function(c) $"{c.Text}:{If(TryCast(c, DataGridView)?.Rows.Count, 0)}").ToArray()
                                 main.Close()
                               End Sub
        timer.Start()
        GetType(Benutzerdefinierte_Eigenschaften_auslesen).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
      End Sub)
    program.IsBackground = True
    program.Start()
    Assert.True(program.Join(30000), "the program goes on after its window closed")
    Assert.IsType(Of Benutzerdefinierte_Eigenschaften_auslesen)(main)
    Assert.Equal({":0", "Eigenschaften auslesen:0"}, controls)
  End Sub
End Class
