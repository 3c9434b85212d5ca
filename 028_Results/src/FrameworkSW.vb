' Wraps a JSON object as a set of named fields, looked up case-insensitively, tied to a
' FrameworkDisplay form. The constructor parses the JSON and adds one field per top-level property
' under its lowercase name. Fields turns null values into defaults chosen by name suffix and
' creates missing fields on demand. Setting a field's Value stores it and passes the name and
' value to the form's "$set" script call.
Imports System.Reflection
Imports Newtonsoft.Json.Linq

Public Class FrameworkSW

    Public Form As FrameworkDisplay
    Private FieldsInternal As Dictionary(Of String, FrameworkSWField)

    Public Sub New()
    End Sub
    Public Sub New(json As String, form As FrameworkDisplay)
        Me.Form = form
        Me.FieldsInternal = New Dictionary(Of String, FrameworkSWField)

        Dim obj As JObject = Newtonsoft.Json.JsonConvert.DeserializeObject(json)
        ' Two properties whose names differ only by case map to one lowercase key, so the second
        ' Add throws ArgumentException.
        For Each item As JProperty In obj.Properties().ToArray()
            Me.Add(item.Name, New FrameworkSWField(item.Name, item.Value, Me))
        Next
    End Sub

    Public Sub Add(ByVal name As String, ByVal field As FrameworkSWField)
        Me.FieldsInternal.Add(name.ToLower, field)
    End Sub

    Public Function Fields(ByVal name As String) As FrameworkSWField
        Dim key As String = name.ToLower()
        If Me.FieldsInternal.ContainsKey(key) Then
            Dim field As FrameworkSWField = Me.FieldsInternal(key)

            ' Only a value whose type has a Value property that is Nothing, such as a JSON null
            ' token, gets a default here; other values are returned unchanged.
            If field.Value IsNot Nothing AndAlso field.Value.GetType().GetProperty("Value") IsNot Nothing AndAlso field.Value.Value Is Nothing Then
                ' E.g. a null "CustomerId" becomes 0 and is stored back, so later lookups skip
                ' this check; building the field directly does not go through the Value setter, so
                ' the form is not told.
                If key.EndsWith("id") Then
                    field = New FrameworkSWField(field.Name, 0, Me)
                    Me.FieldsInternal(key) = field
                ElseIf (key.EndsWith("code") OrElse key.EndsWith("by")) Then
                    field = New FrameworkSWField(field.Name, "", Me)
                    Me.FieldsInternal(key) = field
                End If
            End If

            Return field
        Else
            ' Missing names get the same defaults, and any other name gets Nothing. The new field
            ' is added to the dictionary, so later lookups see it.
            Dim r As Object = Nothing
            ' Suffixes are tested on the lowercase key, so "CreatedBy" gets "" and "OrderID" gets
            ' 0.
            If key.EndsWith("code") OrElse key.EndsWith("by") Then
                r = ""
            ElseIf key.EndsWith("id") Then
                r = 0
            End If
            ' The field keeps the caller's spelling of the name, and that spelling is what a later
            ' setter passes to the form.
            Dim newField As New FrameworkSWField(name, r, Me)
            Me.FieldsInternal.Add(key, newField)
            Return newField
        End If
    End Function
End Class

Public Class FrameworkSWField
    Public Name As String

    Private Parent As FrameworkSW
    Private ValueInternal As Object

    Public Sub New(ByVal Name As String, ByVal Value As Object, ByVal Parent As FrameworkSW)
        Me.Name = Name
        Me.ValueInternal = Value
        Me.Parent = Parent
    End Sub

    Public Property Value As Object
        Get
            Return Me.ValueInternal
        End Get
        Set(value As Object)
            Me.ValueInternal = value
            ' The name is wrapped in double quotes as a script string literal, while the value is
            ' passed as it is.
            Me.Parent.Form.CallJavascript("$set", """" & Me.Name & """", value)
        End Set
    End Property

    Public Function TryGet(ByVal def As Object) As Object
        Dim v = Me.Value
        ' A JSON null token is an object and not Nothing, so such a value is returned instead of
        ' def.
        If v Is Nothing Then
            Return def
        End If
        Return v
    End Function
End Class
