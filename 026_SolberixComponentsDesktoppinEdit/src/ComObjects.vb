''' <summary>
''' There is no COM here: CreateObject makes the class whose ProgId attribute or full name is
''' ProgId, from the loaded assemblies or the assembly of that name beside this one.
''' </summary>
Friend Module ComObjects
    Friend Function CreateObject(ByVal ProgId As String, Optional ByVal ServerName As String = "") As Object
        Dim assemblies As New List(Of System.Reflection.Assembly)(AppDomain.CurrentDomain.GetAssemblies())
        Dim file As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GetType(ComObjects).Assembly.Location), ProgId.Split("."c)(0) & ".dll")
        If System.IO.File.Exists(file) Then assemblies.Add(System.Reflection.Assembly.LoadFrom(file))
        For Each a As System.Reflection.Assembly In assemblies
            For Each t As Type In a.GetExportedTypes()
                Dim id = CType(Attribute.GetCustomAttribute(t, GetType(System.Runtime.InteropServices.ProgIdAttribute)), System.Runtime.InteropServices.ProgIdAttribute)
                If t.FullName = ProgId OrElse (id IsNot Nothing AndAlso id.Value = ProgId) Then Return Activator.CreateInstance(t)
            Next
        Next
        Throw New Exception("Cannot create ActiveX component.")
    End Function
End Module
