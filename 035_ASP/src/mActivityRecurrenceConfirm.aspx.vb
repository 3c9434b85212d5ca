' Serves a fixed mobile confirmation dialog that asks whether an edit applies to every member of
' an activity recurrence or to the current one only. The empty page class is the base, and the
' derived class in the ASP namespace builds the whole response in FrameworkInitialize as a single
' literal control. No server events or posted values are handled, so the page's only behaviour is
' the client script run by its two buttons.
Imports System.Web.UI

Public Class Mobile_mActivityReccurenceConfirm
    Inherits System.Web.UI.Page

End Class

Namespace ASP
    Public Class mobile_mactivityrecurrenceconfirm_aspx
        Inherits Global.Mobile_mActivityReccurenceConfirm

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Mobile/mActivityRecurrenceConfirm.aspx"
        End Sub

        ''' <summary>
        ''' Returning False stops handlers such as Page_Load from being wired up by their names; the
        ''' base class shown has none to wire.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Runs the base setup first, then culture, then adds the literal as the page's only child,
        ''' and last calls ValidateInput so that any later read of form, query string or cookie
        ''' values is checked for markup-like input.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            InitializeCulture()
            CType(Me, IParserAccessor).AddParsedSubObject(BuildConfirmationMarkup())
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Builds the dialog as one string; the jQuery Mobile data-role attributes turn the outer
        ''' div into a dialog with a header and content area.
        ''' </summary>
        Private Function BuildConfirmationMarkup() As LiteralControl
            ' Both links carry data-rel="back", so after onClick runs UpdateActivity (All Members)
            ' or DisableRecurrence (This Member Only) the dialog returns to the previous page
            ' rather than loading the href.
            Dim html As String = vbCrLf & vbCrLf & _
                "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & vbCrLf & _
                "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf & _
                vbTab & vbCrLf & _
                "<head>" & vbCrLf & _
                "    <title></title>" & vbCrLf & _
                "</head>" & vbCrLf & _
                "<body>" & vbCrLf & _
                "    " & vbTab & "<!-- Popup -->" & vbCrLf & _
                vbTab & vbTab & "<div data-role=""dialog"" id=""dlgConfirmation"">" & vbCrLf & _
                vbTab & vbTab & vbTab & "<div data-role=""header"" data-theme=""e"">" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<h1>Update Confirmation</h1>" & vbCrLf & _
                vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
                vbTab & vbTab & vbTab & "<div data-role=""content"" data-theme=""d"">" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<p>Edit all members of this recurrence?</p>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<p><span style=""font:italic; font-size:small; color:Red;"">*Note date and time changes will only be updated on the current activity.</span></p>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "<fieldset>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""mActivity.aspx"" data-role=""button"" data-rel=""back"" onClick=""UpdateActivity()"" data-theme=""b"">All Members</a>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<a href=""mActivity.aspx"" data-role=""button"" data-rel=""back"" onClick=""DisableRecurrence()"" data-theme=""b"">This Member Only</a>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & "</fieldset>" & vbCrLf & _
                vbTab & vbTab & vbTab & "</div>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbCrLf & _
                vbTab & vbTab & "</div>" & vbCrLf & _
                vbTab & vbTab & "<!-- /Popup -->" & vbCrLf & _
                "</body>" & vbCrLf & _
                "</html>" & vbCrLf
            ' The string is emitted exactly as built, with no encoding, so any text added here
            ' must already be valid HTML.
            Return New LiteralControl(html)
        End Function
    End Class
End Namespace
