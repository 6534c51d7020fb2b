''' <summary>
''' Drives the Benutzerdefinierte_Eigenschaften_auslesen form end to end against the stub Solid
''' Edge. The SOLIDEDGE_ACTIVE_DOCUMENT variable switches that stub between not running, no
''' document, a missing file and a real property file. Click is the shared path: it sets that
''' variable, shows a fresh form, presses its button and, through a timer, records and closes every
''' message box the click raises. It leaves Form, Grid, Closed and Messages behind for the
''' assertions. Document writes property files into a per-instance temporary folder, Rows reads the
''' grid back as name=value text, and Dispose removes the folder and the last form.
''' </summary>
Public Class FormTests
  Implements IDisposable

  Private Const Copyright = "(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example"
  Private ReadOnly Messages As New List(Of String)
  ''' <summary>
  ''' Each instance gets its own random folder under the temp path, and Dispose deletes it together
  ''' with everything Document wrote into it.
  ''' </summary>
  Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
  Private Form As Benutzerdefinierte_Eigenschaften_auslesen
  Private Grid As DataGridView
  Private Closed As Boolean

  ' Environment.SetEnvironmentVariable removes a variable set to "", so a value goes through libc.
  <Global.System.Runtime.InteropServices.DllImport("libc")>
  Private Shared Function setenv(name As String, value As String, overwrite As Integer) As Integer
  End Function

  ' Lets Solid Edge run with the given document (Nothing: not running), opens the form as the program
  ' does, clicks its button and answers every message box, keeping its text.
  Private Sub Click(document As String)
    ' Removing the variable makes the stub's GetActiveObject throw as if Solid Edge were closed;
    ' an empty value keeps it running but makes ActiveDocument fail.
    If document Is Nothing Then Environment.SetEnvironmentVariable("SOLIDEDGE_ACTIVE_DOCUMENT", Nothing) Else setenv("SOLIDEDGE_ACTIVE_DOCUMENT", document, 1)
    Messages.Clear()
    Closed = False
    Form = New Benutzerdefinierte_Eigenschaften_auslesen
    ' Controls are looked up by their designer names, so renaming DataGridView1 or Button1 in the
    ' form breaks every test that uses Click.
    Grid = CType(Form.Controls("DataGridView1"), DataGridView)
    AddHandler Form.FormClosed, Sub() Closed = True
    Form.Show()
    ' The button click blocks inside each modal message box, whose message loop still runs this
    ' UI-thread timer; every 50 ms the timer takes the text of each form other than the tested one
    ' and closes it, letting the click return.
    Using timer As New Timer With {.Interval = 50}
      AddHandler timer.Tick, Sub()
                               ' ToList snapshots the open forms, because closing one changes
                               ' Application.OpenForms during the loop.
                               For Each open In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot Form).ToList()
                                 ' The text comes from a non-public instance field named
                                 ' msgbox_text; a form without that field adds Nothing.
                                 Messages.Add(open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(open))
                                 open.Close()
                               Next
                             End Sub
      timer.Start()
      CType(Form.Controls("Button1"), Button).PerformClick()
    End Using
  End Sub

  Private Function Document(name As String, ParamArray lines As String()) As String
    Dim location = Path.Combine(Folder, name)
    File.WriteAllLines(location, lines)
    Return location
  End Function

  Private Function Rows() As String()
    ' Joins the first two cells of each grid row, so a row with the cells Nummer and Z-1 becomes
    ' Nummer=Z-1.
    Return Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) $"{r.Cells(0).Value}={r.Cells(1).Value}").ToArray()
  End Function

  <Fact>
  Public Sub StartOpensTheMainWindowAndClosingItEndsTheProgram()
    Dim main As Form = Nothing
    Dim controls As String() = Nothing
    ' Runs the program's entry point on its own thread, where its message loop blocks; the timer
    ' created there ticks on that loop after half a second, records each control's text and grid
    ' row count, then closes the main window.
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
    ' As a background thread, a hung program cannot keep the test host alive; Join returning False
    ' within 30 seconds means closing the window did not end the program.
    Assert.True(program.Join(30000), "the program goes on after its window closed")
    Assert.IsType(Of Benutzerdefinierte_Eigenschaften_auslesen)(main)
    ' Before any click, the form holds two controls, one with empty text and one captioned
    ' Eigenschaften auslesen, and no grid rows.
    Assert.Equal({":0", "Eigenschaften auslesen:0"}, controls)
  End Sub

  <Fact>
  Public Sub ReadsEveryCustomPropertyOfADraft()
    ' Only the Custom set reaches the grid, in file order; Summary and Other are skipped,
    ' including the second Nummer in Other.
    Click(Document("Zeichnung.dft", "[Summary]", "Title=Halter", "[Custom]", "Nummer=Z-1", "Werkstoff=Stahl", "Prüfer=Müller", "Datum=2016", "[Other]", "Nummer=9"))
    Assert.Equal({"Nummer=Z-1", "Werkstoff=Stahl", "Prüfer=Müller", "Datum=2016"}, Rows())
    Assert.Equal(4, CType(Grid.DataSource, DataTable).Rows.Count)
    Assert.False(Closed)
    Assert.Equal({Copyright}, Messages)
    ' The stub counts references, so getting and releasing one more yields 0 only if the form
    ' released each reference it took.
    Assert.Equal(0, Runtime.InteropServices.Marshal.ReleaseComObject(Runtime.InteropServices.Marshal.GetActiveObject("SolidEdge.Application")))
  End Sub

  <Fact>
  Public Sub ClosesOnOtherDocumentTypes()
    For Each type In {("Teil.par", "ein Part"), ("Blech.psm", "ein Blech"), ("Baugruppe.asm", "eine ASM"), ("Notiz.txt", "unbekanntes")}
      Click(Document(type.Item1, "[Custom]", "Nummer=Z-1"))
      Assert.True(Closed, type.Item1)
      Assert.Empty(Rows())
      Assert.Contains(type.Item2, Messages(0))
      Assert.Equal({Copyright, Copyright}, Messages.Skip(1))
    Next
  End Sub

  <Fact>
  Public Sub ClosesWhenNoSavedDocumentIsOpenAndStaysOpenOnOtherErrors()
    ' Nothing means Solid Edge is not running, an empty value means no document is open, and a
    ' path to a file never written stands for an unsaved document; each case closes the form.
    For Each failure In {(CStr(Nothing), "Solid Edge ist geschlossen"), ("", "Es ist kein Dokument in Solid Edge geöffnet"), (Path.Combine(Folder, "Neu.dft"), "Das Dokument wurde nicht gespeichert!")}
      Click(failure.Item1)
      Assert.True(Closed, failure.Item2)
      Assert.Equal({failure.Item2, Copyright, Copyright}, Messages)
    Next
    Dim locked = Document("Gesperrt.dft", "[Custom]", "Nummer=Z-1")
    ' With the file held under FileShare.None, reading it fails with something other than the COM
    ' errors above; the form is expected to stay open and show two messages, the first parsing as
    ' a negative integer.
    Using File.Open(locked, FileMode.Open, FileAccess.Read, FileShare.None)
      Click(locked)
    End Using
    Assert.False(Closed)
    Assert.Equal(2, Messages.Count)
    Assert.True(Integer.Parse(Messages(0)) < 0, Messages(0))
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Only the last form created by Click is disposed here; Delete with True removes the folder
    ' together with every document written into it.
    Form?.Dispose()
    Directory.Delete(Folder, True)
  End Sub
End Class
