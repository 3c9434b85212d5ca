' Holds an appointment owner's key, display name and visibility flag. Key and name are set only by
' the two factory methods: one takes a key and an optional name, the other reads a data row's
' UserID and FullName columns.
Imports System.Data

<Serializable()>
Public Class AppointmentOwnerItem
  Inherits BaseItem

  Private _name As String = String.Empty

  Private _userID As String = String.Empty

  Private _visible As Boolean = False

  Public ReadOnly Property Name As String
    Get
      Return _name
    End Get
  End Property

  Public ReadOnly Property OwnerKey As String
    Get
      Return _userID
    End Get
  End Property

  Public Property Visible As Boolean
    Get
      Return _visible
    End Get
    Set(value As Boolean)
      _visible = value
    End Set
  End Property


  Public Shared Function AddAppointmentOwner(ownerKey As String, Optional name As String = "") As AppointmentOwnerItem
    Dim appointment As New AppointmentOwnerItem()
    appointment._userID = ownerKey
    ' A name that is empty or Nothing falls back to the key, so AddAppointmentOwner("u1") gives
    ' Name "u1".
    appointment._name = IIf(name = "", ownerKey, name)

    Return appointment
  End Function

  Public Shared Function LoadAppointmentOwner(dr As DataRow) As AppointmentOwnerItem
    Dim appointmentOwner = New AppointmentOwnerItem()

    appointmentOwner._userID = LoadString(dr("UserID"))

    appointmentOwner._name = LoadString(dr("FullName"))

    Return appointmentOwner
  End Function
End Class
