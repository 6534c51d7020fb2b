' Stand-in for Solid Edge's document types and Revision Manager, not part of the program: only the
' types that the form declares.
Namespace SolidEdgeDraft
  Public Class DraftDocument
    Inherits SolidEdgeFramework.SolidEdgeDocument
  End Class
End Namespace

Namespace SolidEdgePart
  Public Class PartDocument
    Inherits SolidEdgeFramework.SolidEdgeDocument
  End Class

  Public Class SheetMetalDocument
    Inherits SolidEdgeFramework.SolidEdgeDocument
  End Class
End Namespace

Namespace SolidEdgeAssembly
  Public Class AssemblyDocument
    Inherits SolidEdgeFramework.SolidEdgeDocument
  End Class
End Namespace

Namespace RevisionManager
  Public Class Application
  End Class

  Public Class Document
  End Class
End Namespace
