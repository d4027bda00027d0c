''' <summary>
''' STAND-IN for System.Runtime.InteropServices.Marshal.ReleaseComObject, which the program calls on
''' the Office objects it gets from CreateObject/GetObject. Here those objects are the stand-ins in
''' stubs/, plain .NET objects, which the framework's member refuses ("Value must be a Com object.").
''' A real COM object is passed on to the framework; any other is left to the garbage collector. The
''' program's unqualified Marshal.ReleaseComObject calls find this class, in the root namespace,
''' before the imported System.Runtime.InteropServices.Marshal.
''' </summary>
Friend NotInheritable Class Marshal

    Friend Shared Function ReleaseComObject(ByVal o As Object) As Integer
        If o IsNot Nothing AndAlso Not o.GetType().IsCOMObject Then Return 0
        Return Global.System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
    End Function

End Class
