' Attaches to a running Solid Edge instance, reads the "Custom" property set of the active
' document and lists each property's name and value in a two-column grid. The button handler does
' the whole flow. It binds an empty DataTable to the grid, then branches on the document type.
' Only draft documents are read; the other listed types show a notice and close the form. COM
' failures become messages chosen by HResult, and Finally releases the application reference
' unless the draft branch has already done so.
Imports SolidEdgeFramework
Imports SolidEdgePart
Public Class Benutzerdefinierte_Eigenschaften_auslesen
  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


    Dim oApplication As SolidEdgeFramework.Application = Nothing
    Dim oDocument As SolidEdgeFramework.SolidEdgeDocument = Nothing
    Dim oRM As RevisionManager.Application = Nothing
    Dim oRMDocument As RevisionManager.Document = Nothing
    Dim oPartDocument As SolidEdgePart.PartDocument = Nothing
    Dim oSMDDocument As SolidEdgePart.SheetMetalDocument = Nothing
    Dim oDraftDocument As SolidEdgeDraft.DraftDocument = Nothing
    Dim oAssemblyDocument As SolidEdgeAssembly.AssemblyDocument = Nothing
    Dim oOpenDocuments As SolidEdgeFramework.Documents = Nothing
    Dim oDocProperties As SolidEdgeFramework.PropertySets = Nothing
    Dim oDocProperty As SolidEdgeFramework.Properties = Nothing
    Dim oProperty As Object = Nothing
    Dim i, j As Integer

    ' Column names here must match the keys used when rows are filled below. Binding the table
    ' before filling it means rows appear in the grid as they are added.
    Dim t As New DataTable("Daten")
    t.Columns.Add("Bezeichnung")
    t.Columns.Add("Wert")

    DataGridView1.DataSource = t

    ' Columns(0) and Columns(1) exist only because binding the table generated them from its two
    ' columns.
    DataGridView1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
    DataGridView1.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

    Try

      ' Attaches to an instance that is already running and does not start one. If none is running
      ' this throws and the Catch handles it.
      oApplication = Runtime.InteropServices.Marshal.GetActiveObject("SolidEdge.Application")
      oDocument = oApplication.ActiveDocument
      oOpenDocuments = oApplication.Documents


      ' A type with no matching Case does nothing, so the grid stays empty.
      Select Case oDocument.Type

        Case SolidEdgeFramework.DocumentTypeConstants.igDraftDocument
          oDraftDocument = oApplication.ActiveDocument
          oDocProperties = oDraftDocument.Properties

          ' Property sets and their items are indexed from 1, so both loops run from 1 to Count
          ' inclusive.
          For i = 1 To oDocProperties.Count
            oDocProperty = oDocProperties.Item(i)
            ' Only a set named "Custom" is read. If several sets had that name, each would add
            ' rows.
            If oDocProperty.Name = "Custom" Then

              For j = 1 To oDocProperty.Count
                oProperty = oDocProperty.Item(j)
                Dim r As DataRow = t.NewRow()
                r("Bezeichnung") = oProperty.Name
                ' Value is read late-bound from an Object, so it goes into the untyped column
                ' whatever its type.
                r("Wert") = oProperty.Value
                t.Rows.Add(r)
              Next j
            End If
          Next i

          oDocProperty = Nothing
          oProperty = Nothing
          oDraftDocument = Nothing
          oDocProperties = Nothing
          oOpenDocuments = Nothing
          oDocument = Nothing
          ' The reference is set to Nothing after release so that the Finally check skips a second
          ' release.
          Runtime.InteropServices.Marshal.ReleaseComObject(oApplication)
          oApplication = Nothing

      Case SolidEdgeFramework.DocumentTypeConstants.igPartDocument
          MsgBox("Es ist ein Part geöffnet, Parts werden in dieser Version nicht unterstüzt!")
          oPartDocument = oApplication.ActiveDocument
          MsgBox("(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example")
          ' Closing the form inside the Try still runs Finally and the closing message after it.
          Me.Close()

      Case SolidEdgeFramework.DocumentTypeConstants.igSheetMetalDocument
          MsgBox("Es ist ein Blech geöffnet, Blechteile werden in dieser Version nicht unterstüzt!")
          oSMDDocument = oApplication.ActiveDocument
          MsgBox("(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example")
          Me.Close()

      Case SolidEdgeFramework.DocumentTypeConstants.igUnknownDocument
          MsgBox("Ein unbekanntes Dokument ist geöffnet, diese wird nicht unterstützt!")
          MsgBox("(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example")
          Me.Close()

      Case SolidEdgeFramework.DocumentTypeConstants.igAssemblyDocument
          MsgBox("Es ist eine ASM geöffnet, Baugruppen werden in dieser Version nicht unterstüzt!")
          oAssemblyDocument = oApplication.ActiveDocument
          MsgBox("(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example")
          Me.Close()

    End Select

    Catch ex As Exception
      ' A recognised HResult shows its own message and closes the form. Any other code is shown as
      ' a raw number and the form stays open.
      If ex.HResult = "-2147221021" Then
        MsgBox("Solid Edge ist geschlossen")
        MsgBox("(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example")
        Me.Close()
      ElseIf ex.HResult = "-2147467259" Then
        MsgBox("Es ist kein Dokument in Solid Edge geöffnet")
        MsgBox("(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example")
        Me.Close()
      ElseIf ex.HResult = "-2147467260" Then
        MsgBox("Das Dokument wurde nicht gespeichert!")
        MsgBox("(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example")
        Me.Close()
      Else
        MsgBox(ex.HResult)
      End If

    Finally
      ' Skips the release when the reference was never obtained or was already released in the
      ' draft branch.
      If Not oApplication Is Nothing Then
        Runtime.InteropServices.Marshal.ReleaseComObject(oApplication)
        oApplication = Nothing
      End If
    End Try

    ' Runs on every path that ends the Try, including after the error branches.
    MsgBox("(c) 2016 Max Mustermann! Kontakt: max.mustermann@mail.example")
  End Sub

  Sub Benutzerdefinierte_Eigenschaften_auslesen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

  End Sub
End Class
