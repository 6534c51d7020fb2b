' Stand-in for the COM running-object table, which Mono lacks, not part of the program: a running
' Solid Edge is the environment variable SOLIDEDGE_ACTIVE_DOCUMENT. Like a runtime callable wrapper, the
' one application object counts each reference handed out and each release.
Namespace Runtime.InteropServices
  Public Class Marshal
    Private Shared ReadOnly Running As New SolidEdgeFramework.Application
    Private Shared References As Integer

    Public Shared Function GetActiveObject(progID As String) As Object
      If progID <> "SolidEdge.Application" OrElse Environment.GetEnvironmentVariable("SOLIDEDGE_ACTIVE_DOCUMENT") Is Nothing Then
        Throw New COMException("Operation unavailable", -2147221021)
      End If
      References += 1
      Return Running
    End Function

    ' Returns how many references are left.
    Public Shared Function ReleaseComObject(o As Object) As Integer
      If o IsNot Running OrElse References = 0 Then Throw New ArgumentException("Not a referenced COM object", NameOf(o))
      References -= 1
      Return References
    End Function
  End Class
End Namespace
