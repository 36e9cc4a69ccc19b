' Stand-in for COM's Marshal.ReleaseComObject: the licence stand-in is a managed object, so there
' is nothing to release here.
Public Class Marshal

    Public Shared Function ReleaseComObject(ByVal o As Object) As Integer
        Return 0
    End Function

End Class
