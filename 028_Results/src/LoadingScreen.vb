Imports System.Threading

Public Class LoadingScreen
   Private callingForm As Form
   Private updateThread As Thread
   Private r As New Random()

   Public Sub New(caller As Form)
       callingForm = caller
       ' This call is required by the designer.
       InitializeComponent()

       ' Add any initialization after the InitializeComponent() call.

   End Sub


   Private Sub LoadingScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load


   End Sub

   ''' <summary>
   ''' Cancel also closes the form that opened this screen, which ends the whole load.
   ''' </summary>
   Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
       Call callingForm.Close()
       Call Me.Close()

   End Sub

End Class
