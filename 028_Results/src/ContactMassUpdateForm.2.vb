' Holds the IDs, associate IDs, event ID and update flag for the mass update form, and turns the
' two ID arrays into comma-separated text and a record count.
Partial Friend Class ContactMassUpdateForm
    Inherits System.Windows.Forms.Form

#Region " Properties "

    Public ReadOnly Property ContactIDList() As String
        Get
            Dim sContactIDList As String = ""
            ' Visits every index up to UBound; an empty array has UBound -1, so the loop is
            ' skipped and the result is "", while a Nothing array makes UBound throw.
            For i = 0 To UBound(Me.IDs, 1)
                sContactIDList &= Me.IDs(i)
                If i < UBound(Me.IDs, 1) Then sContactIDList &= ","
                ' A space follows every ID, including the last, so {"5","9"} yields "5, 9 " with a
                ' trailing space.
                sContactIDList &= " "
            Next

            Return sContactIDList
        End Get
    End Property

    Public ReadOnly Property AssociateIDList() As String
        Get
            Dim sContactIDList As String = ""
            ' Same joining as ContactIDList but over AssociateIDs, so it also ends with a trailing
            ' space.
            For i = 0 To UBound(Me.AssociateIDs, 1)
                sContactIDList &= Me.AssociateIDs(i)
                If i < UBound(Me.AssociateIDs, 1) Then sContactIDList &= ","
                sContactIDList &= " "
            Next

            Return sContactIDList
        End Get
    End Property

    Public Property EventID() As Integer
        Get
            Return _eventID
        End Get
        Set(value As Integer)
            _eventID = value
        End Set
    End Property

    Public Property IDs() As String()
        Get
            Return _ids
        End Get
        Set(value As String())
            _ids = value
        End Set
    End Property

    Public Property AssociateIDs() As String()
        Get
            Return _AssociateIDs
        End Get
        Set(value As String())
            _AssociateIDs = value
        End Set
    End Property

    Public Property NeedToUpdate() As Boolean
        Get
            Return _update
        End Get
        Set(value As Boolean)
            _update = value
        End Set
    End Property

    Public ReadOnly Property RecordCount() As String
        Get
            ' The element count of IDs, returned as text because the property is typed String.
            Return IDs.Count
        End Get
    End Property

#End Region

End Class
