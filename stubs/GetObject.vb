''' <summary>
''' STAND-IN for Visual Basic's GetObject, which can't reach a running COM program here (it always
''' throws "Cannot create ActiveX component." under Mono). GetObject(, "X.Application") returns the
''' running stand-in of that class: made once with CreateObject (which finds the program's class
''' whose ProgId fits) and the same instance on every later call. The unqualified calls of the
''' program find this module before Microsoft.VisualBasic.Interaction.
''' </summary>
Friend Module GetObjectStandIn

    Private ReadOnly _running As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Friend Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.IsNullOrEmpty([Class]) Then Return Interaction.GetObject(PathName)
        SyncLock _running
            If Not _running.ContainsKey([Class]) Then
                _running([Class]) = Interaction.CreateObject([Class])
            End If
            Return _running([Class])
        End SyncLock
    End Function

End Module
