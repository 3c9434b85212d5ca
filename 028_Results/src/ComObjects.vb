''' <summary>
''' There is no COM here: CreateObject makes the class whose ProgId attribute or full name is
''' ProgId, from the loaded assemblies or the assemblies beside this one.
''' </summary>
Friend Module ComObjects
    Friend Function CreateObject(ByVal ProgId As String, Optional ByVal ServerName As String = "") As Object
        Dim found As Type = TypeFromProgId(ProgId)
        If found Is Nothing Then Throw New Exception("Cannot create ActiveX component.")
        Err.Clear() ' a made object leaves no error behind, as COM's CreateObject (callers read Err.Number)
        Return Activator.CreateInstance(found)
    End Function

    ''' <summary>Type.GetTypeFromProgID, which Mono lacks: the class of ProgId, or Nothing.</summary>
    Friend Function TypeFromProgId(ByVal ProgId As String) As Type
        Dim found As Type = FindProgId(ProgId, AppDomain.CurrentDomain.GetAssemblies())
        If found Is Nothing Then
            Dim loaded = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetName().Name).ToList()
            For Each f In IO.Directory.GetFiles(IO.Path.GetDirectoryName(GetType(ComObjects).Assembly.Location), "*.dll")
                If found Is Nothing AndAlso Not loaded.Contains(IO.Path.GetFileNameWithoutExtension(f)) Then
                    Try
                        found = FindProgId(ProgId, {Reflection.Assembly.LoadFrom(f)})
                    Catch
                    End Try
                End If
            Next
        End If
        Return found
    End Function

    Private Function FindProgId(ByVal ProgId As String, ByVal assemblies As IEnumerable(Of Reflection.Assembly)) As Type
        For Each a As Reflection.Assembly In assemblies
            Try
                For Each t As Type In a.GetExportedTypes()
                    Dim id = CType(Attribute.GetCustomAttribute(t, GetType(Runtime.InteropServices.ProgIdAttribute)), Runtime.InteropServices.ProgIdAttribute)
                    If t.FullName = ProgId OrElse (id IsNot Nothing AndAlso id.Value = ProgId) Then Return t
                Next
            Catch
            End Try
        Next
        Return Nothing
    End Function
End Module
