' Stand-in for Solid Edge's application, documents and property sets, not part of the program: the
' active document is the file that SOLIDEDGE_ACTIVE_DOCUMENT names, its properties are read from it.
Namespace SolidEdgeFramework
  Public Enum DocumentTypeConstants
    igUnknownDocument
    igPartDocument
    igDraftDocument
    igAssemblyDocument
    igSheetMetalDocument
  End Enum

  Public Class Application
    Public ReadOnly Property Documents As New Documents

    ' A file whose extension is .dft, .par, .psm or .asm; "[Set]" starts a property set, "Name=Value"
    ' adds a property to it.
    Public ReadOnly Property ActiveDocument As SolidEdgeDocument
      Get
        Dim path = Environment.GetEnvironmentVariable("SOLIDEDGE_ACTIVE_DOCUMENT")
        If path = "" Then Throw New COMException("Unspecified error", -2147467259)
        If Not File.Exists(path) Then Throw New COMException("Operation aborted", -2147467260)
        Dim lines = File.ReadAllLines(path)
        Dim document As SolidEdgeDocument
        Select Case IO.Path.GetExtension(path).ToLowerInvariant()
          Case ".dft" : document = New SolidEdgeDraft.DraftDocument With {.Type = DocumentTypeConstants.igDraftDocument}
          Case ".par" : document = New SolidEdgePart.PartDocument With {.Type = DocumentTypeConstants.igPartDocument}
          Case ".psm" : document = New SolidEdgePart.SheetMetalDocument With {.Type = DocumentTypeConstants.igSheetMetalDocument}
          Case ".asm" : document = New SolidEdgeAssembly.AssemblyDocument With {.Type = DocumentTypeConstants.igAssemblyDocument}
          Case Else : document = New SolidEdgeDocument
        End Select
        Dim current As Properties = Nothing
        For Each line In lines
          If line.StartsWith("[") AndAlso line.EndsWith("]") Then
            current = New Properties With {.Name = line.Substring(1, line.Length - 2)}
            document.Properties.Sets.Add(current)
          ElseIf line.Contains("=") Then
            Dim pair = line.Split({"="c}, 2)
            current.Items.Add(New [Property] With {.Name = pair(0), .Value = pair(1)})
          End If
        Next
        Return document
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Has no members in this stub, unlike Solid Edge's Documents collection, which offers members
  ''' such as Count, Open and Add.
  ''' </summary>
  Public Class Documents
  End Class

  Public Class SolidEdgeDocument
    Public Property Type As DocumentTypeConstants = DocumentTypeConstants.igUnknownDocument
    Public ReadOnly Property Properties As New PropertySets
  End Class

  Public Class PropertySets
    Friend ReadOnly Sets As New List(Of Properties)

    Public ReadOnly Property Count As Integer
      Get
        Return Sets.Count
      End Get
    End Property

    Public Function Item(index As Integer) As Properties
      Return Sets(index - 1)
    End Function
  End Class

  Public Class Properties
    Friend ReadOnly Items As New List(Of [Property])
    Public Property Name As String

    Public ReadOnly Property Count As Integer
      Get
        Return Items.Count
      End Get
    End Property

    Public Function Item(index As Integer) As [Property]
      Return Items(index - 1)
    End Function
  End Class

  Public Class [Property]
    Public Property Name As String
    Public Property Value As Object
  End Class
End Namespace
