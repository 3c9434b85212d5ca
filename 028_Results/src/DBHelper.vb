Imports System.Text.RegularExpressions

''' <summary>
''' Provides common SQL data handling routines.
''' </summary>
''' <remarks>
''' **This is a server-client reference**
''' </remarks>
Friend Module DBHelper

    ''' <summary>
    ''' Combines a set of SQL phrases into an AND delimited SQL clause.
    ''' </summary>
    ''' <param name="phrase">Definition in the form "column='value'".</param>
    ''' <returns>
    ''' AND delimited compound SQL item phrase.
    ''' </returns>
    Public Function GetCombinedPhrase(ByVal ParamArray phrase As String()) As String
        If phrase Is Nothing Then Return ""
        Dim Items As New List(Of String)
        For Each s In phrase
            ' Skipping empty phrases avoids a dangling AND.
            If s <> Nothing AndAlso s.Length > 0 Then Items.Add(s)
        Next
        Return String.Join(" AND ", Items.ToArray())
    End Function

    ''' <summary>
    ''' Returns a single SQL query parameter.
    ''' </summary>
    ''' <param name="param">Column.</param>
    ''' <param name="value">Value.</param>
    ''' <returns>Phrase.</returns>
    Public Function GetPhrase(ByVal param As String, ByVal ParamArray value As String()) As String
        If value Is Nothing OrElse value.Length = 0 Then Return ""
        Dim column As String = QuoteName(param)
        If value.Length > 1 Then
            Return String.Format("[{0}] IN ({1})", column, String.Join(", ", Array.ConvertAll(value, AddressOf QuoteLiteral)))
        ElseIf value(0).Contains("%") Then
            Return String.Format("[{0}] LIKE {1}", column, QuoteLiteral(value(0)))
        Else
            Return String.Format("[{0}]={1}", column, QuoteLiteral(value(0)))
        End If
    End Function

    ''' <summary>
    ''' Escapes a column name for use inside square brackets.
    ''' </summary>
    Private Function QuoteName(ByVal name As String) As String
        If name Is Nothing Then Return Nothing
        ' Doubling ] keeps the name inside brackets, so a]b becomes [a]]b].
        Return name.Replace("]", "]]")
    End Function

    ''' <summary>
    ''' Quotes a value for a query phrase, keeping an empty string as ''.
    ''' </summary>
    Private Function QuoteLiteral(ByVal value As String) As String
        If value IsNot Nothing AndAlso value.Length = 0 Then Return "''"
        Return Quote(value)
    End Function

    ''' <summary>
    ''' Quotes a string for database insertion.
    ''' </summary>
    ''' <param name="value">String.</param>
    ''' <returns>Database insertion string</returns>
    Public Function Quote(ByVal value As String) As String
        ' VB string equality treats Nothing and "" as equal, so an empty string also returns
        ' Nothing rather than ''.
        If value = Nothing Then
            Return Nothing
        End If

        ' Doubles embedded quotes, so O'Brien becomes 'O''Brien'.
        Return "'" & Regex.Replace(value, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Returns an array of quoted strings.
    ''' </summary>
    Public Function Quote(ByVal value As String()) As String()
        If value Is Nothing Then Return Nothing
        For i As Integer = 0 To value.Length - 1
            ' Overwrites the elements of the passed array in place and returns that same array.
            value(i) = Quote(value(i))
        Next
        Return value
    End Function
End Module
