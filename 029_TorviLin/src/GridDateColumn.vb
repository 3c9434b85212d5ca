' Grid column whose cells are DateCells. The constructor supplies the DateCell template that
' DateCell.InitializeEditingControl reads its tooltip source from.
Option Strict On
Imports System.Windows.Forms


Public Class GridDateColumn
    Inherits DataGridViewColumn
    Public Sub New()
        MyBase.New(New DateCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)

            If (value IsNot Nothing) Then
                value.[GetType]().IsAssignableFrom(GetType(DateCell))
            End If
            MyBase.CellTemplate = value

        End Set
    End Property

End Class
