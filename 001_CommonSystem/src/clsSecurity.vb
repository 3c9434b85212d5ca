Imports CommonDBLayer

''' <summary>
''' The signed-in user of a session. The login code fills the user's fields from SecUsers;
''' ValidUser tells whether the user may open a security node (SecNodes/SecAccess through the
''' user's groups in SecGroupUsers). Node names and numbers are stored in their xx_crypt form.
''' </summary>
Public Class clsSecurity

    Public objCommonDB As clsCommonDBLayer
    Public UserID As String
    Public Property ProperUserID As String
    Public Password As String
    Public Property UserString As String
    Public RowID As Long
    Public UserNbr As Long
    Public Group As Integer
    Public FirstName As String
    Public LastName As String
    Public LastContactID As Long
    Public Property LimitToAssigned As Boolean
    Public Property OverridePrivateFlag As Boolean
    Public WAM As Boolean
    Public ValroRix As Boolean
    Public IsEmployee As Boolean
    Public SystemAdmin As Boolean
    Public Property AllowMassUpdate As Boolean
    Public DisableDelete As Boolean
    Public BackDoorPasswordUsed As Boolean
    Public Portal As String
    Public Attributes As New Dictionary(Of String, String)

    ''' <summary>
    ''' The user code written with new records is the login user id.
    ''' </summary>
    Public ReadOnly Property UserCode() As String
        Get
            Return UserID
        End Get
    End Property

    ''' <summary>
    ''' True when any access row exists for the node: a string is a node name (SecNodes.Field3),
    ''' anything else a node id (SecAccess.Field1). viewOnly ends True only when every row's
    ''' Field3 is "Y". The ADMIN user may open everything.
    ''' </summary>
    Public Function ValidUser(ByVal node As Object, Optional ByRef viewOnly As Boolean = False) As Boolean
        Dim sqlstring As String
        Dim access As Arrayset = Nothing
        viewOnly = False
        If UCase(UserID) = "ADMIN" Then Return True
        If VarType(node) = VariantType.String Then
            sqlstring = "SELECT SecAccess.Field3 FROM SecNodes, SecAccess, SecGroupUsers WHERE SecNodes.Field3 = '" & ApConv(xx_crypt(CStr(node))) & "' AND SecAccess.Field1 = SecNodes.Field1 AND SecAccess.Field2 = SecGroupUsers.Field1 AND SecGroupUsers.Field2 = '" & ApConv(xx_crypt(CStr(UserNbr))) & "'"
            If Group > 0 Then
                sqlstring &= " UNION ALL SELECT SecAccess.Field3 FROM SecNodes, SecAccess WHERE SecNodes.Field3 = '" & ApConv(xx_crypt(CStr(node))) & "' AND SecAccess.Field1 = SecNodes.Field1 AND SecAccess.Field2 = '" & ApConv(xx_crypt(CStr(Group))) & "'"
            End If
        Else
            sqlstring = "SELECT SecAccess.Field3 FROM SecAccess, SecGroupUsers WHERE SecAccess.Field1 = '" & ApConv(xx_crypt(CStr(node))) & "' AND SecAccess.Field2 = SecGroupUsers.Field1 AND SecGroupUsers.Field2 = '" & ApConv(xx_crypt(CStr(UserNbr))) & "'"
        End If
        If objCommonDB IsNot Nothing AndAlso objCommonDB.OpenArraySet(sqlstring, access) Then
            If access IsNot Nothing AndAlso Not access.IsEmptySet Then
                viewOnly = True
                access.MoveFirst()
                While Not access.EOF
                    If Trim(xx_uncrypt(CC(access.Fields("Field3").Value))) <> "Y" Then
                        viewOnly = False
                        Exit While
                    End If
                    access.MoveNext()
                End While
                Return True
            End If
        End If
        Return False
    End Function

End Class
