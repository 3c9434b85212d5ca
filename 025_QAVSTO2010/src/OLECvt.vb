''' <summary>
''' Converts an image to the IPictureDisp that ribbon getImage callbacks return, through AxHost's converter.
''' </summary>
Friend NotInheritable Class OLECvt
    Inherits System.Windows.Forms.AxHost

    Private Sub New()
        MyBase.New(Guid.Empty.ToString())
    End Sub

    Public Shared Function ToOLEPic(ByVal image As System.Drawing.Image) As stdole.IPictureDisp
        Return CType(GetIPictureDispFromPicture(image), stdole.IPictureDisp)
    End Function
End Class
