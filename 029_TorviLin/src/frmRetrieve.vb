''' <summary>
''' Asks the user to confirm how many records to retrieve, and warns before a count higher than the
''' one it was given. A caller sets MaxRows, which fills the text box and also stores the starting
''' count, then reads MaxRows back after OK hides the form. MaxRecords only fills a label.
''' </summary>
Public Class frmRetrieve
    Dim lngBegRows As Long
    Private Sub frmRetrieve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bmpError As Bitmap = pctError.Image
        ' Magenta pixels in the error icon become transparent.
        bmpError.MakeTransparent(Color.Magenta)
        pctError.Image = bmpError
        ' As the form's cancel button, OK would close the dialog before No could keep it open.
        cmdOK.DialogResult = System.Windows.Forms.DialogResult.None
        Beep()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' With no confirmation asked the answer stays Yes, so the dialog just closes.
        Dim varAns As Integer = MsgBoxResult.Yes
        ' Only raising the count above the value last set through MaxRows prompts, e.g. set to
        ' 500, entering 800 asks while 300 or 500 does not.
        If lngBegRows < NC(lngMaxRows.Text) Then
            varAns = MsgBox("Retrieving " & NC(lngMaxRows.Text) & " records may cause system errors depending on your hardware configuration!" & vbCr & _
                    "Any errors you experience will not be the result of the current application!" & vbCr & _
                    "If you experience errors please contact your hardware vendor!" & vbCr & _
                    vbCr & "CONTINUE?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical)
        End If
        If varAns = MsgBoxResult.Yes Then
            ' Answering No leaves the dialog open for another count.
            Hide()
        End If
    End Sub

    Property MaxRows() As Long
        Get
            Return NC(lngMaxRows.Text)
        End Get
        Set(ByVal Value As Long)
            lngMaxRows.Text = Value
            lngBegRows = Value
        End Set
    End Property

    WriteOnly Property MaxRecords() As Object
        Set(ByVal Value As Object)
            lblMaxRecords.Text = Str(Value)
        End Set
    End Property
End Class
