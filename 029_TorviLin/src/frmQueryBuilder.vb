''' <summary>
''' Hosts ctlQueryBuilder1 as a form. The caller fills the public fields, and frmQueryBuilder_Load
''' copies them once into the control before calling its Init, so a field changed after the form has
''' loaded is not seen by the control. When the control raises CommandExit, its SQLFrom and SQLWhere
''' are copied back into the matching fields and the form closes, so the caller can read the built
''' query afterwards. The form will not close while the control's OK2Exit returns False, and
''' resizing keeps the control covering the whole form. SQLWhere is only read back, while
''' WhereClause is what Load passes in.
''' </summary>
Public Class frmQueryBuilder

    'copies of ctlQueryBuilder's objects
    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objQBCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public DBType As Integer
    Public TableNumber As Long 'no default (just needed for setting HelpContextId)
    Public SearchOnly As Boolean  'New Argument 7/12/02
    Public SQLFrom As String
    Public SQLWhere As String
    Public LevelToShow As ValvoTo.CommonQuery.LevelType
    Public HelpFile As String
    Public QBContextID As Long  'NEW 2/20/2012
    Public DefaultToTabOrder As Boolean 'NEW 2/16/2015
    Public WhereClause As String 'NEW 4/1/2006
    Public MaxRows As Long 'NEW 5/10/2006
    Public WildChar As String 'NEW 5/10/2006
    Public Flags As String 'NEW 2/20/2007
    Public CustomHiddenFlags As String 'NEW 9/19/2007
    Public UseWhereForJoins As Boolean  'NEW 8/28/2009

    Private Sub ctlQueryBuilder1_CommandExit() Handles ctlQueryBuilder1.CommandExit
        'gets called if they've clicked cancel or select
        SQLFrom = ctlQueryBuilder1.SQLFrom
        SQLWhere = ctlQueryBuilder1.SQLWhere
        Me.Close()
    End Sub

    Private Sub ctlQueryBuilder1_FillParentTitle(v_strTitle As String) Handles ctlQueryBuilder1.FillParentTitle
        Me.Text = v_strTitle
    End Sub

    Private Sub frmQueryBuilder_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This handler runs for every close, including the Me.Close in CommandExit and the
        ' window's own close button.
        If Not ctlQueryBuilder1.OK2Exit() Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmQueryBuilder_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If SearchOnly Then
            ' This caption is set before Init, and the control can still replace it later through
            ' FillParentTitle.
            Me.Text = "Advanced / Named Search"
        End If

        With ctlQueryBuilder1
            .intDBType = DBType

            .objSWCommonDB = objSWCommonDB
            .objQBCommonDB = objQBCommonDB
            .objRefCommonDB = objRefCommonDB

            .SearchOnly = SearchOnly
            .SQLFrom = SQLFrom
            .LevelToShow = LevelToShow
            .HelpFile = HelpFile
            .QBContextID = QBContextID
            .DefaultToTabOrder = DefaultToTabOrder
            .WhereClause = WhereClause
            .TableNumber = TableNumber
            .MaxRows = MaxRows
            .WildChar = WildChar
            .Flags = Flags
            .CustomHiddenFlags = CustomHiddenFlags
            .UseWhereForJoins = UseWhereForJoins
        End With

        ctlQueryBuilder1.Init()
    End Sub

    Private Sub frmQueryBuilder_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        ' The control takes the form's outer Width and Height and is pinned at 0,0.
        ctlQueryBuilder1.SetBounds(0, 0, Me.Width, Me.Height)
    End Sub
End Class
