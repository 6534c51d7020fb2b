' Stand-in for the COM running-object table, which Mono lacks, not part of the program: a running
' Solid Edge is the environment variable SOLIDEDGE_ACTIVE_DOCUMENT.
Namespace Runtime.InteropServices
  Public Class Marshal
    Public Shared Function GetActiveObject(progID As String) As Object
      If progID <> "SolidEdge.Application" OrElse Environment.GetEnvironmentVariable("SOLIDEDGE_ACTIVE_DOCUMENT") Is Nothing Then
        Throw New COMException("Operation unavailable", -2147221021)
      End If
      Return New SolidEdgeFramework.Application
    End Function

    Public Shared Function ReleaseComObject(o As Object) As Integer
      Return 0
    End Function
  End Class
End Namespace
