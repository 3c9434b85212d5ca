' Provides an ASP.NET web control that renders an iframe hosting a client-side editor page, plus a
' hidden textarea that carries the starting content, and reads the edited content back on
' postback. Its many properties only store settings. Render turns them into the iframe's query
' string, and OnPreRender turns them into script that runs once the editor page has loaded. Before
' a submit, a registered script copies the editor's content into a hidden field named by HelperID.
' LoadPostData then reads that field into the text and ViewState and marks a change, and
' RaisePostDataChangedEvent raises Change. The "TEXT" ViewState entry and m_sText together hold
' the content, and ViewState wins whenever it has an entry.
Imports System
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Web.HttpContext
Imports System.Web.UI
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.WebControls
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
''' <summary>
''' pinEdit is a web editor control to be integrated in web forms.
''' </summary>
<ValidationProperty("Text"), DefaultProperty("Text"), DefaultEvent("Change"), DesignerAttribute(GetType(pinEditDesign)), ToolboxData("<{0}:pinEdit runat=server></{0}:pinEdit>")> _
Public Class pinEdit
  Inherits WebControl
  Implements System.Web.UI.IPostBackDataHandler

#Region "Constructor"
  ''' <summary>
  ''' The constructor is empty, so every default comes from the field initializers below.
  ''' </summary>
  Public Sub New()

  End Sub
#End Region

#Region "Enumerations"
  ''' <summary>
  ''' Display style for toolbar of the editor.
  ''' </summary>
  Enum enStyle
    ''' <summary>
    ''' Render maps each style to a folder name passed as style= in the iframe URL, and Style2 maps
    ''' to an empty folder name.
    ''' </summary>
    Style1
    Style2
    Style3
    Style4
  End Enum

  ''' <summary>
  ''' Text mode of the editor.
  ''' </summary>
  Enum enTextMode
    ''' <summary>
    ''' GetUpdateCode picks the client-side getter used to read the editor content from this mode,
    ''' for example HTMLBody reads editGetBodyHtml().
    ''' </summary>
    HTML
    Text
    XHTML
    HTMLBody
    HTMLRelative
    HTMLBodyRelative
    XHTMLBody
  End Enum

  ''' <summary>
  ''' HTML mode of the editor.
  ''' </summary>
  Enum enHtmlMode
    ''' <summary>
    ''' Only All changes the URL, by adding hm=2; Body adds nothing.
    ''' </summary>
    Body = 1
    All = 2
  End Enum

  ''' <summary>
  ''' Toolbar mode
  ''' </summary>
  Enum enToolbarConfiguration
    ''' <summary>
    ''' The Toolbar string is sent as tb= only under ToolbarDesigner, pinToolbar adds si=1, and
    ''' Script adds nothing to the URL.
    ''' </summary>
    ToolbarDesigner = 0
    Script = 1
    pinToolbar = 2
  End Enum

  ''' <summary>
  ''' Enter return mode of the editor.
  ''' </summary>
  Enum enReturnMode
    ''' <summary>
    ''' BR adds rm=1 to the iframe URL and P adds nothing.
    ''' </summary>
    BR = 0
    P = 1
  End Enum

  ''' <summary>
  ''' Startup mode of the editor. 
  ''' </summary>
  Enum enStartup
    ''' <summary>
    ''' Edit adds nothing to the URL, Html adds sm=h and Preview adds sm=p.
    ''' </summary>
    Edit = 0
    Html
    Preview
  End Enum

  ''' <summary>
  ''' The unit of the PDF document
  ''' </summary>
  Enum enPDFUnit
    ''' <summary>
    ''' The numbers 1, 2 and 3 match the values OnPreRender writes into globalPDFUnit for inches, mm
    ''' and cm.
    ''' </summary>
    inches = 1
    mm
    cm
  End Enum

  ''' <summary>
  ''' The size of the PDF document
  ''' </summary>
  Enum enPDFPaperSize
    ''' <summary>
    ''' The numeric value is what reaches the client, because concatenating an enum with &amp;
    ''' writes its number, so A4 is emitted as '9'.
    ''' </summary>
    Letter = 1
    Legal = 5
    A3 = 8
    A4 = 9
  End Enum

  ''' <summary>
  ''' The orientation of the PDF document
  ''' </summary>
  Enum enPDFOrientation
    ''' <summary>
    ''' Portrait is treated as the default and is not written into the init script; only Landscape
    ''' is.
    ''' </summary>
    Portrait = 1
    Landscape = 2
  End Enum

  ''' <summary>
  ''' Resolution of the PDF document
  ''' </summary>
  Enum enPDFResolution
    ''' <summary>
    ''' Values are dots per inch, and DPI300 is treated as the default and is left out of the init
    ''' script.
    ''' </summary>
    DPI75 = 75
    DPI150 = 150
    DPI300 = 300
    DPI600 = 600
    DPI1200 = 1200
    DPI2400 = 2400
  End Enum
#End Region

#Region "Events"
  ''' <summary>
  ''' Raised from RaisePostDataChangedEvent when the posted content differs from the content in
  ''' ViewState.
  ''' </summary>
  Public Event Change As ChangeEventHandler
#End Region

#Region "Variables"
  ''' <summary>
  ''' Lowest version number that checkLicense accepts from the decoded license key.
  ''' </summary>
  Private m_iEditVersionIntern As Integer = 40
  ''' <summary>
  ''' Holds the content when ViewState has no "TEXT" entry; LoadPostData also fills it from the
  ''' posted hidden field.
  ''' </summary>
  Private m_sText As String = ""

  ' Standard settings
  Private m_sLanguage As String = "EN"
  Private m_enStyle As enStyle = enStyle.Style3
  Private m_sFile As String = ""
  Private m_sDocdir As String = ""
  Private m_sImagedir As String = ""
  Private m_enTextmode As enTextMode = enTextMode.HTMLBody
  Private m_enHtmlmode As enHtmlMode = enHtmlMode.Body
  Private m_sIntelliSenseKey As String = ""
  Private m_sToolbar As String = ""
  Private m_sToolbar_default As String = "T0102036504056466SE06070861SE0910SE1160121314151617625767SE99;T195620212223242526SE27282930SE31323334SE3536;T59383940414243444563SE4647SE48SE49505152SE3768695818;B535455"
  Private m_enreturnmode As enReturnMode = enReturnMode.BR
  Private m_bHasmenu As Boolean = False
  ''' <summary>
  ''' With Script as the default, the Toolbar property has no effect until ToolbarConfiguration is
  ''' set to ToolbarDesigner.
  ''' </summary>
  Private m_enToolbarConfig As enToolbarConfiguration = enToolbarConfiguration.Script
  Private m_sRelativePath As String = ""
  Private m_sUserCode As String = ""
  Private m_sRelativePathImage As String = ""
  Private m_sRelativePathLink As String = ""
  Private m_sUrlSaveAdapter As String = ""
  ''' <summary>
  ''' Render sends this adapter URL, and the next one, only when it differs from this default and is
  ''' not empty.
  ''' </summary>
  Private m_sUrlTMAdapter As String = "adapter/textmoduleadapter.aspx"
  Private m_sUrlIntellisenseAdapter As String = "adapter/intellisenseadapter.aspx"
  Private m_bAutoFocus As Boolean = True
  ''' <summary>
  ''' Ends with "/" once set through EditorDirectory, and IsEditorFolderAvailable may fill it in
  ''' when it is empty.
  ''' </summary>
  Private m_sEditorPath As String = ""
  ''' <summary>
  ''' Set by LoadPostData when the posted content differs from ViewState, and cleared after Change
  ''' is raised.
  ''' </summary>
  Private m_bChanged As Boolean = False

  ' Themeable changeable settings
  Private m_bHierarchyBar As Boolean = False
  Private m_bPrettyHtmlFormat As Boolean = True
  ''' <summary>
  ''' Decides whether IsEditorFolderAvailable really checks that the editor files exist, and is
  ''' passed to the editor as dbm.
  ''' </summary>
  Private m_bDebugMode As Boolean = True
  ''' <summary>
  ''' The dialog filters are semicolon-separated extension lists, sent as dfi, dfd and dfl only when
  ''' not empty.
  ''' </summary>
  Private m_sDialogFilterImage As String = "gif;jpg;jpeg;png;"
  Private m_sDialogFilterDocment As String = "htm;html;txt;"
  Private m_sDialogFilterLink As String = "htm;html;pdf;doc;"
  Private m_sRelativeBaseImageUrl As String = ""
  Private m_sRelativeBaseLinkUrl As String = ""
  Private m_sStyleSheetUrl As String = ""
  Private m_sAbsoluteImageUrl As String = ""
  Private m_sAbsoluteImagePath As String = ""
  Private m_sAbsoluteDocUrl As String = ""
  Private m_sAbsoluteDocPath As String = ""
  Private m_sAbsoluteTemplateUrl As String = ""
  Private m_sAbsoluteTemplatePath As String = ""
  Private m_bReadOnly As Boolean = False
  Private m_bDocumentView As Boolean = False
  Private m_bAttributeArea As Boolean = False
  Private m_bSyntaxColoring As Boolean = True
  Private m_bIsFirstTableRowHeader As Boolean = True
  Private m_sLicenseKey As String = ""
  Private m_sStartupMode As enStartup = enStartup.Edit
  ''' <summary>
  ''' Recomputed on every OnPreRender as the negation of checkLicense; it chooses between the timed
  ''' message script and the __editSev call.
  ''' </summary>
  Private m_bIsEv = True
  Private m_bCheckDirectory As Boolean = False

  ' Spell checking variables
  Private m_sSpellLicenseKey As String = ""
  Private m_sDictionaryPath As String = ""
  Private m_sUserDictionaryPath As String = ""

  ' PDF parameters
  Private m_sPDFLicenseKey As String = ""
  Private m_sPDFServiceUrl As String = ""
  Private m_sPDFOutputPath As String = ""
  Private m_sPDFOutputFilename As String = ""
  Private m_sPDFOutputUrl As String = ""
  ''' <summary>
  ''' The PDF settings below reach the client only through the editOnEditorLoadedIntern script built
  ''' in OnPreRender.
  ''' </summary>
  Private m_sPDFPaperSize As enPDFPaperSize = enPDFPaperSize.Letter
  Private m_sPDFOrientation As enPDFOrientation = enPDFOrientation.Portrait
  Private m_sPDFResolution As enPDFResolution = enPDFResolution.DPI300
  Private m_sPDFTitle As String = ""
  Private m_sPDFAuthor As String = ""
  Private m_sPDFSubject As String = ""
  Private m_sPDFCreator As String = ""
  Private m_sPDFKeyWords As String = ""
  Private m_sPDFHeader As String = ""
  Private m_sPDFFooter As String = ""
  Private m_sPDFJPEGCompression As Boolean = True
  Private m_enPDFUnit As enPDFUnit = enPDFUnit.inches
  ''' <summary>
  ''' Margins and header and footer heights are measured in the unit chosen by PdfUnit, and they are
  ''' always emitted, including zero.
  ''' </summary>
  Private m_siPDFMarginLeft As Single = 0
  Private m_siPDFMarginTop As Single = 0
  Private m_siPDFMarginBottom As Single = 0
  Private m_siPDFMarginRight As Single = 0
  Private m_siPDFHeaderHeight As Single = 0
  Private m_siPDFfooterHeight As Single = 0
  Private m_bPDFConvertForm As Boolean = False
  Private m_bPDFConvertLink As Boolean = False
  Private m_sPDFOwnerpassword As String = ""
  Private m_sPDFUserpassword As String = ""
#End Region

#Region "Properties"
  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the startup mode.")> _
  Public Property StartupMode() As enStartup
    Get
      Return m_sStartupMode
    End Get
    Set(ByVal Value As enStartup)
      m_sStartupMode = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the licence key of pinEditPDF.")> _
  Public Property PDFLicenseKey() As String
    Get
      Return m_sPDFLicenseKey
    End Get
    Set(ByVal Value As String)
      ' Keys and strings in this section are trimmed on assignment, so surrounding spaces never
      ' reach the client script.
      m_sPDFLicenseKey = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the url of the pdf service.")> _
  Public Property PdfServiceUrl() As String
    Get
      Return m_sPDFServiceUrl
    End Get
    Set(ByVal Value As String)
      m_sPDFServiceUrl = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the name of the pdf file.")> _
  Public Property PdfOutputFileName() As String
    Get
      Return m_sPDFOutputFilename
    End Get
    Set(ByVal Value As String)
      m_sPDFOutputFilename = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the physical path where the pdf is created.")> _
  Public Property PdfOutputPath() As String
    Get
      Return m_sPDFOutputPath
    End Get
    Set(ByVal Value As String)
      ' Backslashes become forward slashes, so C:\pdf\out is sent as C:/pdf/out and cannot act as
      ' escapes inside the single-quoted script string it is written into.
      m_sPDFOutputPath = Trim(Value)
      m_sPDFOutputPath = m_sPDFOutputPath.Replace("\", "/")
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the url where the pdf has been created.")> _
  Public Property PdfOutputUrl() As String
    Get
      Return m_sPDFOutputUrl
    End Get
    Set(ByVal Value As String)
      m_sPDFOutputUrl = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the paper size of pdf document.")> _
  Public Property PdfPaperSize() As enPDFPaperSize
    Get
      Return m_sPDFPaperSize
    End Get
    Set(ByVal Value As enPDFPaperSize)
      m_sPDFPaperSize = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the orientation of pdf document.")> _
  Public Property PdfOrientation() As enPDFOrientation
    Get
      Return m_sPDFOrientation
    End Get
    Set(ByVal Value As enPDFOrientation)
      m_sPDFOrientation = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the resolution of pdf document.")> _
  Public Property PdfResolution() As enPDFResolution
    Get
      Return m_sPDFResolution
    End Get
    Set(ByVal Value As enPDFResolution)
      m_sPDFResolution = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the title of pdf document.")> _
  Public Property PdfTitle() As String
    Get
      Return m_sPDFTitle
    End Get
    Set(ByVal Value As String)
      m_sPDFTitle = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the author of pdf document.")> _
  Public Property PdfAuthor() As String
    Get
      Return m_sPDFAuthor
    End Get
    Set(ByVal Value As String)
      m_sPDFAuthor = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the subject of pdf document.")> _
  Public Property PdfSubject() As String
    Get
      Return m_sPDFSubject
    End Get
    Set(ByVal Value As String)
      m_sPDFSubject = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the creator of pdf document.")> _
  Public Property PdfCreator() As String
    Get
      Return m_sPDFCreator
    End Get
    Set(ByVal Value As String)
      m_sPDFCreator = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the key words of pdf document.")> _
  Public Property PdfKeyWords() As String
    Get
      Return m_sPDFKeyWords
    End Get
    Set(ByVal Value As String)
      m_sPDFKeyWords = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the header of pdf document.")> _
  Public Property PdfHeader() As String
    Get
      Return m_sPDFHeader
    End Get
    Set(ByVal Value As String)
      m_sPDFHeader = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the footer of pdf document.")> _
  Public Property PdfFooter() As String
    Get
      Return m_sPDFFooter
    End Get
    Set(ByVal Value As String)
      m_sPDFFooter = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines unit of all measures.")> _
  Public Property PdfUnit() As enPDFUnit
    Get
      Return m_enPDFUnit
    End Get
    Set(ByVal Value As enPDFUnit)
      m_enPDFUnit = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Behavior"), Description("Defines left margin of pdf document.")> _
  Public Property PdfMarginLeft() As Single
    Get
      Return m_siPDFMarginLeft
    End Get
    Set(ByVal Value As Single)
      ' The value is emitted with any decimal comma turned into a dot, so 2,5 under a comma
      ' culture still becomes the script number 2.5.
      m_siPDFMarginLeft = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Behavior"), Description("Defines top margin of pdf document.")> _
  Public Property PdfMarginTop() As Single
    Get
      Return m_siPDFMarginTop
    End Get
    Set(ByVal Value As Single)
      m_siPDFMarginTop = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Behavior"), Description("Defines right margin of pdf document.")> _
  Public Property PdfMarginRight() As Single
    Get
      Return m_siPDFMarginRight
    End Get
    Set(ByVal Value As Single)
      m_siPDFMarginRight = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Behavior"), Description("Defines bottom margin of pdf document.")> _
  Public Property PdfMarginBottom() As Single
    Get
      Return m_siPDFMarginBottom
    End Get
    Set(ByVal Value As Single)
      m_siPDFMarginBottom = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Behavior"), Description("Defines header height of pdf document.")> _
  Public Property PdfHeaderHeight() As Single
    Get
      Return m_siPDFHeaderHeight
    End Get
    Set(ByVal Value As Single)
      m_siPDFHeaderHeight = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Behavior"), Description("Defines footer height of pdf document.")> _
  Public Property PdfFooterHeight() As Single
    Get
      Return m_siPDFfooterHeight
    End Get
    Set(ByVal Value As Single)
      m_siPDFfooterHeight = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(False), Category("Behavior"), Description("Converts html forms to eForms.")> _
  Public Property PdfConvertForm() As Boolean
    Get
      Return m_bPDFConvertForm
    End Get
    Set(ByVal Value As Boolean)
      m_bPDFConvertForm = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(False), Category("Behavior"), Description("Converts html links to pdf links.")> _
  Public Property PdfConvertLink() As Boolean
    Get
      Return m_bPDFConvertLink
    End Get
    Set(ByVal Value As Boolean)
      m_bPDFConvertLink = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(""), Category("Behavior"), Description("Defines password of document owner.")> _
  Public Property PdfOwnerPassword() As String
    Get
      Return m_sPDFOwnerpassword
    End Get
    Set(ByVal Value As String)
      ' Both passwords are written into the page's init script as plain string literals when they
      ' are not empty.
      m_sPDFOwnerpassword = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(""), Category("Behavior"), Description("Defines password of document user.")> _
  Public Property PdfUserPassword() As String
    Get
      Return m_sPDFUserpassword
    End Get
    Set(ByVal Value As String)
      m_sPDFUserpassword = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the licence key of spell checker.")> _
  Public Property SpellLicenseKey() As String
    Get
      Return m_sSpellLicenseKey
    End Get
    Set(ByVal Value As String)
      m_sSpellLicenseKey = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the physical path of the dictionary file.")> _
  Public Property SpellDictionaryPath() As String
    Get
      Return m_sDictionaryPath
    End Get
    Set(ByVal Value As String)
      ' Converted to forward slashes because the path travels in the iframe query string as dp=.
      m_sDictionaryPath = Trim(Value)
      m_sDictionaryPath = m_sDictionaryPath.Replace("\", "/")
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the physical path of the user dictionary file.")> _
  Public Property SpellUserDictionaryPath() As String
    Get
      Return m_sUserDictionaryPath
    End Get
    Set(ByVal Value As String)
      ' Sent as udp= only when SpellDictionaryPath is empty, because Render gives dp= priority.
      m_sUserDictionaryPath = Trim(Value)
      m_sUserDictionaryPath = m_sUserDictionaryPath.Replace("\", "/")
    End Set
  End Property

  <Bindable(False), DefaultValue(1), Category("Behavior"), Description("Defines the licence key.")> _
  Public Property LicenseKey() As String
    Get
      Return m_sLicenseKey
    End Get
    Set(ByVal Value As String)
      ' checkLicense reads this key on every OnPreRender; it is expected as pairs of hex digits.
      m_sLicenseKey = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(True), Category("Appearance"), Description("Sets document view.")> _
  Public Property FirstTableRowIsHeader() As Boolean
    Get
      Return m_bIsFirstTableRowHeader
    End Get
    Set(ByVal Value As Boolean)
      m_bIsFirstTableRowHeader = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(True), Category("Appearance"), Description("Sets document view.")> _
  Public Property HTMLSyntaxColoring() As Boolean
    Get
      Return m_bSyntaxColoring
    End Get
    Set(ByVal Value As Boolean)
      m_bSyntaxColoring = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(False), Category("Appearance"), Description("Sets document view.")> _
  Public Property AttributeArea() As Boolean
    Get
      Return m_bAttributeArea
    End Get
    Set(ByVal Value As Boolean)
      m_bAttributeArea = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(False), Category("Appearance"), Description("Sets document view.")> _
  Public Property DocumentView() As Boolean
    Get
      Return m_bDocumentView
    End Get
    Set(ByVal Value As Boolean)
      m_bDocumentView = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(False), Category("Appearance"), Description("Sets read only mode.")> _
  Public Overloads Property [ReadOnly]() As Boolean
    Get
      Return m_bReadOnly
    End Get
    Set(ByVal Value As Boolean)
      m_bReadOnly = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(False), Category("Appearance"), Description("Turns hierarchy bar on/off.")> _
  Public Property HierarchyBar() As Boolean
    Get
      Return m_bHierarchyBar
    End Get
    Set(ByVal Value As Boolean)
      m_bHierarchyBar = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Appearance"), Description("Turns pretty format in HTML mode on/off.")> _
  Public Property PrettyHtmlFormat() As Boolean
    Get
      Return m_bPrettyHtmlFormat
    End Get
    Set(ByVal Value As Boolean)
      m_bPrettyHtmlFormat = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Turns debug mode on/off. In debug mode the parameter check is on.")> _
  Public Property DebugMode() As Boolean
    Get
      Return m_bDebugMode
    End Get
    Set(ByVal Value As Boolean)
      m_bDebugMode = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the file filter (extensions) for image dialog.")> _
  Public Property DialogFilterImage() As String
    Get
      Return m_sDialogFilterImage
    End Get
    Set(ByVal Value As String)
      m_sDialogFilterImage = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the file filter (extensions) for open dialog.")> _
  Public Property DialogFilterDocument() As String
    Get
      Return m_sDialogFilterDocment
    End Get
    Set(ByVal Value As String)
      m_sDialogFilterDocment = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the file filter (extensions) for link dialog.")> _
  Public Property DialogFilterLink() As String
    Get
      Return m_sDialogFilterLink
    End Get
    Set(ByVal Value As String)
      m_sDialogFilterLink = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the full base url to which the image url is relative. Only valid in TextMode = HTMLxxxRel")> _
  Public Property RelativeBaseImageUrl() As String
    Get
      Return m_sRelativeBaseImageUrl
    End Get
    Set(ByVal Value As String)
      m_sRelativeBaseImageUrl = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the full base url to which the link url is relative. Only valid in TextMode = HTMLxxxRel.")> _
  Public Property RelativeBaseLinkUrl() As String
    Get
      Return m_sRelativeBaseLinkUrl
    End Get
    Set(ByVal Value As String)
      m_sRelativeBaseLinkUrl = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(""), Category("Action"), Description("Specifies the url of the editors document style sheet like 'http://myapp/mystyles/mystyle.css'.")> _
  Public Property StyleSheetUrl() As String
    Get
      Return m_sStyleSheetUrl
    End Get
    Set(ByVal Value As String)
      m_sStyleSheetUrl = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(""), Category("Action"), Description("Specifies the URL of the 'editor' directory like 'http://myapp/mycomponents/editor/'. Must be in the same domain as the page that contains the editor.")> _
  Public Property EditorDirectory() As String
    Get
      Return m_sEditorPath
    End Get
    Set(ByVal Value As String)
      ' Normalized by CheckStringAddSlash, so "editor" becomes "editor/" and Render can append
      ' "pinEdit.html" directly.
      m_sEditorPath = CheckStringAddSlash(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(True), Category("Action"), Description("Specifies if focus is set to editor after loading.")> _
  Public Property Autofocus() As Boolean
    Get
      Return m_bAutoFocus
    End Get
    Set(ByVal Value As Boolean)
      m_bAutoFocus = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the URL of the save adapter page.")> _
  Public Property SaveAdapterUrl() As String
    Get
      Return m_sUrlSaveAdapter
    End Get
    Set(ByVal Value As String)
      m_sUrlSaveAdapter = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the URL of the text snippets adapter page.")> _
  Public Property TextModuleAdapterUrl() As String
    Get
      Return m_sUrlTMAdapter
    End Get
    Set(ByVal Value As String)
      m_sUrlTMAdapter = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the URL of the intellisense adapter page.")> _
  Public Property IntellisenseAdapterUrl() As String
    Get
      Return m_sUrlIntellisenseAdapter
    End Get
    Set(ByVal Value As String)
      m_sUrlIntellisenseAdapter = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Misc"), Description("Specifies the absolute physical path for images(insertion and upload).")> _
  Public Property AbsoluteImagePath() As String
    Get
      Return m_sAbsoluteImagePath
    End Get
    Set(ByVal Value As String)
      ' The same normalization applies to all six absolute paths and URLs, so C:\img is stored as
      ' C:/img/.
      m_sAbsoluteImagePath = CheckStringAddSlash(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the absolute URL for images(insertion and upload).")> _
  Public Property AbsoluteImageUrl() As String
    Get
      Return m_sAbsoluteImageUrl
    End Get
    Set(ByVal Value As String)
      m_sAbsoluteImageUrl = CheckStringAddSlash(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the absolute physical path for documents(insertion and upload).")> _
  Public Property AbsoluteDocumentPath() As String
    Get
      Return m_sAbsoluteDocPath
    End Get
    Set(ByVal Value As String)
      m_sAbsoluteDocPath = CheckStringAddSlash(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the absolute URL for documents(insertion and upload).")> _
  Public Property AbsoluteDocumentUrl() As String
    Get
      Return m_sAbsoluteDocUrl
    End Get
    Set(ByVal Value As String)
      m_sAbsoluteDocUrl = CheckStringAddSlash(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the absolute physical path for templates.")> _
  Public Property AbsoluteTemplatePath() As String
    Get
      Return m_sAbsoluteTemplatePath
    End Get
    Set(ByVal Value As String)
      m_sAbsoluteTemplatePath = CheckStringAddSlash(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Specifies the absolute URL for templates.")> _
  Public Property AbsoluteTemplateUrl() As String
    Get
      Return m_sAbsoluteTemplateUrl
    End Get
    Set(ByVal Value As String)
      m_sAbsoluteTemplateUrl = CheckStringAddSlash(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Allows dynamic, external toolbar definition.")> _
  Public Property UserCode() As String
    Get
      Return m_sUserCode
    End Get
    Set(ByVal Value As String)
      ' Unlike most string settings it is stored untrimmed and is sent as uc= exactly as given.
      m_sUserCode = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Appearance"), Description("Use the built-in toolbar designer or a toolbar script in editor/config/config_toolbar.js or an external toolbar (pinToolbar).")> _
  Public Property ToolbarConfiguration() As enToolbarConfiguration
    Get
      Return m_enToolbarConfig
    End Get
    Set(ByVal Value As enToolbarConfiguration)
      m_enToolbarConfig = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(False), Category("Appearance"), Description("Determines if menu is visible. Only available for built-in toolbar (not pinToolbar)")> _
  Public Property Menu() As Boolean
    Get
      Return m_bHasmenu
    End Get
    Set(ByVal Value As Boolean)
      m_bHasmenu = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Determines if a <br> or a <p> tag is inserted after pressing RETURN.")> _
  Public Property ReturnMode() As enReturnMode
    Get
      Return m_enreturnmode
    End Get
    Set(ByVal Value As enReturnMode)
      m_enreturnmode = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Sets the Intellisense key (for example --> . ")> _
  Public Property IntellisenseKey() As String
    Get
      Return m_sIntelliSenseKey
    End Get
    Set(ByVal Value As String)
      m_sIntelliSenseKey = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(""), Category("Appearance"), Description("Opens toolbar designer for built-in toolbar."), EditorAttribute(GetType(ToolbarEditor), GetType(System.Drawing.Design.UITypeEditor))> _
  Public Property Toolbar() As String
    Get
      Return m_sToolbar
    End Get
    Set(ByVal Value As String)
      ' Sent as tb= only when ToolbarConfiguration is ToolbarDesigner and the string is not empty.
      m_sToolbar = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(""), Category("Action"), Description("Specifies file url for editing. Must be in the same domain."), EditorAttribute("System.Web.UI.Design.UrlEditor", GetType(System.Drawing.Design.UITypeEditor))> _
  Public Property File() As String
    Get
      Return m_sFile
    End Get
    Set(ByVal Value As String)
      m_sFile = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue("files"), Category("Action"), Description("Specifies url relative to web application root where documents are accessed when using open/save dialog, i.e. files/user1/"), EditorAttribute("System.Web.UI.Design.UrlEditor", GetType(System.Drawing.Design.UITypeEditor))> _
  Public Property DocumentDir() As String
    Get
      Return m_sDocdir
    End Get
    Set(ByVal Value As String)
      ' One leading and one trailing slash are removed, so "/files/user1/" is stored as
      ' "files/user1" and sent as dd=.
      If Value.StartsWith("/") Then
        Value = Right(Value, Len(Value) - 1)
      End If
      If Value.EndsWith("/") Then
        Value = Left(Value, Len(Value) - 1)
      End If
      m_sDocdir = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue("images"), Category("Action"), Description("Specifies url relative to web application root where images are read and uploaded, i.e. images/"), EditorAttribute("System.Web.UI.Design.UrlEditor", GetType(System.Drawing.Design.UITypeEditor))> _
  Public Property ImageDir() As String
    Get
      Return m_sImagedir
    End Get
    Set(ByVal Value As String)
      ' The same stripping as DocumentDir applies, so "/images/" is stored as "images" and sent as
      ' id=.
      If Value.StartsWith("/") Then
        Value = Right(Value, Len(Value) - 1)
      End If
      If Value.EndsWith("/") Then
        Value = Left(Value, Len(Value) - 1)
      End If
      m_sImagedir = Trim(Value)
    End Set
  End Property

  <Bindable(True), DefaultValue(""), Category("Action"), Description("The editor content.")> _
  Public Property Text() As String
    Get
      ' ViewState takes precedence, so after a postback or a Render the value returned is the
      ' ViewState copy rather than m_sText.
      If Not IsNothing(ViewState("TEXT")) Then
        Return ViewState("TEXT")
      Else
        Return m_sText
      End If
    End Get
    Set(ByVal Value As String)
      ' Both stores are written here; ViewState is rewritten only when it differs, and any
      ' exception while doing so is ignored.
      Try
        m_sText = Value
        If ViewState("TEXT") <> m_sText Then
          ViewState("TEXT") = m_sText
        End If
      Catch ex As Exception

      End Try
    End Set
  End Property

  ''' <summary>
  ''' Hidden from the property grid and derived anew from Text on each read.
  ''' </summary>
  <Browsable(False)> _
  Public ReadOnly Property TextOnly() As String
    Get
      ' Only tags are removed, and entities stay, so "<b>a &amp; b</b>" gives "a &amp; b".
      Return Regex.Replace(Text, "<[^>]*>", "")
    End Get
  End Property

  <Bindable(False), DefaultValue(0), Category("Action"), Description("Sets the language for tooltips, context menus and dialogs for built-in toolbar. Use 'EN' or 'DE' or define your own language.")> _
  Public Property Language() As String
    Get
      Return m_sLanguage
    End Get
    Set(ByVal Value As String)
      m_sLanguage = Trim(Value)
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Appearance"), Description("Sets the toolbar style for built-in toolbar.")> _
  Public Property DisplayStyle() As enStyle
    Get
      Return m_enStyle
    End Get
    Set(ByVal Value As enStyle)
      m_enStyle = Value
    End Set
  End Property

  ''' <summary>
  ''' The default HTMLBody makes the submit script read editGetBodyHtml() from the editor window.
  ''' </summary>
  <Bindable(False), DefaultValue(0), Category("Action"), Description("Determines what kind of text is read from text property.")> _
  Public Property TextMode() As enTextMode
    Get
      Return m_enTextmode
    End Get
    Set(ByVal Value As enTextMode)
      m_enTextmode = Value
    End Set
  End Property

  <Bindable(False), DefaultValue(0), Category("Appearance"), Description("Determines if the html body or the complete html content is displayed in editors HTML mode")> _
  Public Property HtmlMode() As enHtmlMode
    Get
      Return m_enHtmlmode
    End Get
    Set(ByVal Value As enHtmlMode)
      m_enHtmlmode = Value
    End Set
  End Property
#End Region

#Region "Eventhandling"
  ''' <summary>
  ''' The Change event uses this delegate with empty EventArgs.
  ''' </summary>
  Public Delegate Sub ChangeEventHandler(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region "Prerendering"
  ''' <summary>
  ''' Registering for postback makes the page call LoadPostData on every postback, which is needed
  ''' because the posted field is named by HelperID, not by this control's UniqueID.
  ''' </summary>
  Protected Overrides Sub OnInit(ByVal e As EventArgs)
    MyBase.OnInit(e)
    If Not Page Is Nothing Then
      Page.RegisterRequiresPostBack(Me)
    End If
  End Sub

  ''' <summary>
  ''' Registers every client script the editor needs before the page renders; the script blocks are
  ''' keyed, so each key is emitted only once per page.
  ''' </summary>
  Protected Overrides Sub OnPreRender(ByVal e As EventArgs)

    MyBase.OnPreRender(e)
    ' The license is checked on each request, so changing LicenseKey takes effect on the next
    ' render.
    m_bIsEv = Not checkLicense()
    If Not Page Is Nothing Then

      Dim updateString As String = ""
      Dim setFocusString As String = ""
      Dim soUpdate As String = Page.GetPostBackClientEvent(Me, "")

      ' The evaluation script is registered once per page; its timer fires every 600000 ms, which
      ' is ten minutes, shows the alert and then re-arms itself.
      If Not Page.IsClientScriptBlockRegistered("pinEditEvaluation") Then
        If m_bIsEv = True Then
          updateString = updateString & "<script>" & vbCrLf
          updateString = updateString & "function __editShowEvaluationMessage() {"
          updateString = updateString & "  window.setTimeout('__editShowEvaluationMessageDelay()',600000) ;}"
          updateString = updateString & "function __editShowEvaluationMessageDelay(){"
          updateString = updateString & "  alert('Thank you for using pinEdit evaluation !');"
          updateString = updateString & "  __editShowEvaluationMessage();}"
          updateString = updateString & "</script>" & vbCrLf
          Page.RegisterClientScriptBlock("pinEditEvaluation", updateString)
        End If
      End If

      ' Only with view state enabled is the hidden field registered and the submit hook added;
      ' without them nothing is posted, and LoadPostData leaves m_sText unchanged.
      If Me.EnableViewState Then
        updateString = "__editEditorUpdate('" + Me.ClientID & "');"
        ' Each instance adds its own submit statement keyed by ClientID, so several editors on one
        ' page all copy their content on submit.
        Page.RegisterOnSubmitStatement(Me.ClientID, updateString)
        Page.RegisterHiddenField(HelperID, "")
      End If

      ' One shared __editEditorUpdate serves all instances, since it takes the editor id as a
      ' parameter; its body comes from GetUpdateCode of the first instance to register it.
      If Not Page.IsClientScriptBlockRegistered("pinEditUpdateEvent") Then
        updateString = "<script>"
        updateString = updateString & "function __editEditorUpdate(id) {"
        updateString = updateString & GetUpdateCode()
        updateString = updateString & "}"
        updateString = updateString & "</script>"
        Page.RegisterClientScriptBlock("pinEditUpdateEvent", updateString)
      End If

      ' The blur handler is rebuilt for each instance, but the fixed key means only the first
      ' registration is written to the page.
      updateString = "<script>"
      updateString = updateString & "function editOnBlur(id) {"
      updateString = updateString & "  __editEditorUpdate(id);"
      updateString = updateString & "}"
      updateString = updateString & "</script>"
      Page.RegisterClientScriptBlock("pinEditBlurEvent", updateString)

      ' This runs after the editor page loads and pushes the server settings into the editor
      ' object; because of the fixed key, the settings of the first instance on a page are the
      ' ones emitted.
      updateString = "<script>"
      updateString = updateString & "function editOnEditorLoadedIntern(objEditor,id) {"
      If m_bIsEv = True Then
        updateString = updateString & "__editShowEvaluationMessage();"
      Else
        updateString = updateString & "objEditor.__editSev();"
      End If
      ' The assignments sit in a script try block, so a failing one does not stop the content
      ' write that follows.
      updateString = updateString & "  try {"
      ' Settings that are empty are left out, so the editor keeps its own defaults for them.
      If Not AbsoluteImageUrl = "" Then
        updateString = updateString & "  objEditor.globalImageUrlAbsolute = '" & AbsoluteImageUrl & "';"
      End If
      If Not AbsoluteImagePath = "" Then
        updateString = updateString & "  objEditor.globalImagePathAbsolute = '" & AbsoluteImagePath & "';"
      End If
      If Not AbsoluteDocumentUrl = "" Then
        updateString = updateString & "  objEditor.globalDocumentUrlAbsolute = '" & AbsoluteDocumentUrl & "';"
      End If
      If Not AbsoluteDocumentPath = "" Then
        updateString = updateString & "  objEditor.globalDocumentPathAbsolute = '" & AbsoluteDocumentPath & "';"
      End If
      If Not AbsoluteTemplateUrl = "" Then
        updateString = updateString & "  objEditor.globalTemplateUrlAbsolute = '" & AbsoluteTemplateUrl & "';"
      End If
      If Not AbsoluteTemplatePath = "" Then
        updateString = updateString & "  objEditor.globalTemplatePathAbsolute = '" & AbsoluteTemplatePath & "';"
      End If
      If Not PDFLicenseKey = "" Then
        updateString = updateString & "  objEditor.globalPDFLicenseKey = '" & PDFLicenseKey & "';"
      End If
      If Not PdfOutputFileName = "" Then
        updateString = updateString & "  objEditor.globalPDFFileName = '" & PdfOutputFileName & "';"
      End If
      If Not PdfServiceUrl = "" Then
        updateString = updateString & "  objEditor.globalPDFPage = '" & PdfServiceUrl & "';"
      End If
      If Not PdfOutputPath = "" Then
        updateString = updateString & "  objEditor.globalPDFOutputPath = '" & PdfOutputPath & "';"
      End If
      If Not PdfOutputUrl = "" Then
        updateString = updateString & "  objEditor.globalPDFOutputUrl = '" & PdfOutputUrl & "';"
      End If
      ' The paper size is always sent, for example Letter as '1', unlike orientation and
      ' resolution, which are sent only when not the default.
      updateString = updateString & "  objEditor.globalPDFPaperSize = '" & PdfPaperSize & "';"
      If Not PdfOrientation = enPDFOrientation.Portrait Then
        updateString = updateString & "  objEditor.globalPDFOrientation = '" & PdfOrientation & "';"
      End If
      If Not PdfResolution = enPDFResolution.DPI300 Then
        updateString = updateString & "  objEditor.globalPDFResolution = '" & PdfResolution & "';"
      End If
      If Not PdfTitle = "" Then
        updateString = updateString & "  objEditor.globalPDFTitle = '" & PdfTitle & "';"
      End If
      If Not PdfAuthor = "" Then
        updateString = updateString & "  objEditor.globalPDFAuthor = '" & PdfAuthor & "';"
      End If
      If Not PdfSubject = "" Then
        updateString = updateString & "  objEditor.globalPDFSubject = '" & PdfSubject & "';"
      End If
      If Not PdfCreator = "" Then
        updateString = updateString & "  objEditor.globalPDFCreator = '" & PdfCreator & "';"
      End If
      If Not PdfKeyWords = "" Then
        updateString = updateString & "  objEditor.globalPDFKeyWords = '" & PdfKeyWords & "';"
      End If
      If Not PdfHeader = "" Then
        updateString = updateString & "  objEditor.globalPDFHeader = '" & PdfHeader & "';"
      End If
      If Not PdfFooter = "" Then
        updateString = updateString & "  objEditor.globalPDFFooter = '" & PdfFooter & "';"
      End If
      ' The three checks map the unit to 1, 2 or 3, and exactly one matches for the defined enum
      ' values.
      If PdfUnit = enPDFUnit.inches Then
        updateString = updateString & "  objEditor.globalPDFUnit = 1;"
      End If
      If PdfUnit = enPDFUnit.cm Then
        updateString = updateString & "  objEditor.globalPDFUnit = 3;"
      End If
      If PdfUnit = enPDFUnit.mm Then
        updateString = updateString & "  objEditor.globalPDFUnit = 2;"
      End If
      ' The decimal comma is replaced so that the generated script parses the same under any
      ' server culture.
      updateString = updateString & "  objEditor.globalPDFMarginLeft = " & PdfMarginLeft.ToString.Replace(",", ".") & ";"
      updateString = updateString & "  objEditor.globalPDFMarginTop = " & PdfMarginTop.ToString.Replace(",", ".") & ";"
      updateString = updateString & "  objEditor.globalPDFMarginRight = " & PdfMarginRight.ToString.Replace(",", ".") & ";"
      updateString = updateString & "  objEditor.globalPDFMarginBottom = " & PdfMarginBottom.ToString.Replace(",", ".") & ";"
      updateString = updateString & "  objEditor.globalPDFHeaderHeight = " & PdfHeaderHeight.ToString.Replace(",", ".") & ";"
      updateString = updateString & "  objEditor.globalPDFFooterHeight = " & PdfFooterHeight.ToString.Replace(",", ".") & ";"
      ' Booleans are sent as 1 or 0.
      updateString = updateString & "  objEditor.globalPDFConvertForms = " & IIf(PdfConvertForm = True, "1", "0") & ";"
      updateString = updateString & "  objEditor.globalPDFConvertLinks = " & IIf(PdfConvertLink = True, "1", "0") & ";"
      If Not PdfOwnerPassword = "" Then
        updateString = updateString & "  objEditor.globalPDFOwnerPassword = '" & PdfOwnerPassword & "';"
      End If
      If Not PdfUserPassword = "" Then
        updateString = updateString & "  objEditor.globalPDFUserPassword = '" & PdfUserPassword & "';"
      End If

      updateString = updateString & "  } catch(Error) {}"

      ' And binds tighter than Or, so this reads as (File empty and Text not empty) or
      ' StyleSheetUrl set; with File "a.htm", empty Text and a style sheet it is still true.
      If ((Me.File = "") And (Not Me.Text = "") Or (Not StyleSheetUrl = "")) Then
        ' The editor is filled from the hidden textarea that Render writes with the id ClientID +
        ' "_data".
        updateString = updateString & "  objEditor.editWrite(document.getElementById(id + '_data').value);"
      End If
      updateString = updateString & "}"
      updateString = updateString & "</script>"
      Page.RegisterClientScriptBlock("pinEditInitInternEvent", updateString)
    End If
  End Sub
#End Region

#Region "Event handling"
  ''' <summary>
  ''' Compares the posted hidden field with the ViewState copy and marks a change only when
  ''' ViewState already holds an entry, then takes the posted value into m_sText whenever one was
  ''' posted.
  ''' </summary>
  Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As System.Collections.Specialized.NameValueCollection) As Boolean Implements System.Web.UI.IPostBackDataHandler.LoadPostData

    Try
      If Not IsNothing(ViewState("TEXT")) Then
        ' When the field was not posted, its value is Nothing and can still differ from ViewState
        ' here, which overwrites ViewState and sets the change flag.
        If ViewState("TEXT") <> (postCollection.Item(HelperID)) Then
          ViewState("TEXT") = (postCollection.Item(HelperID))
          m_bChanged = True
        End If
      End If
      If Not IsNothing((postCollection.Item(HelperID))) Then
        m_sText = (postCollection.Item(HelperID))
      End If
    Catch ex As Exception

    End Try
    ' Always returning True makes the page call RaisePostDataChangedEvent, which then decides from
    ' m_bChanged alone.
    Return True
  End Function

  ''' <summary>
  ''' Raises Change at most once per LoadPostData that saw a difference, then clears the flag so a
  ''' later call does not raise it again.
  ''' </summary>
  Public Sub RaisePostDataChangedEvent() Implements System.Web.UI.IPostBackDataHandler.RaisePostDataChangedEvent
    If (m_bChanged = True) Then
      RaiseEvent Change(Me, EventArgs.Empty)
      m_bChanged = False
    End If

  End Sub

#End Region

#Region "Rendering"
  ''' <summary>
  ''' Built as "__" + ClientID + "_State", for example "__pinEdit1_State", which is the same name
  ''' GetUpdateCode assembles on the client from the editor id.
  ''' </summary>
  Protected ReadOnly Property HelperID() As String
    Get
      Return "__" & Me.ClientID & "_State"
    End Get
  End Property

  ''' <summary>
  ''' Writes the editor iframe with its configuration in the query string, followed by a hidden
  ''' textarea holding the HTML-encoded starting content.
  ''' </summary>
  Protected Overrides Sub Render(ByVal ausgabe As HtmlTextWriter)
    Dim sStyleFolder As String
    Dim sHtmlAusgabe As String = ""
    ' This check may also fill in EditorDirectory, so it must run before the URL is built; on
    ' failure only an error message is written.
    If IsEditorFolderAvailable() = False Then
      sHtmlAusgabe = "<span style='border: 1px solid #c0c0c0; padding: 5px;'>"
      sHtmlAusgabe = sHtmlAusgabe & "<span style='z-index:10000;font-family: arial;font-size: 12px;color: red'>pinEdit error:&nbsp;&nbsp;</span>"
      sHtmlAusgabe = sHtmlAusgabe & "<span style='font-family: arial;font-size: 12px;'>'editor' directory not available in application root or 'EditorDirectory' property at &lt;" & EditorDirectory & "&gt;</span>"
      sHtmlAusgabe = sHtmlAusgabe & "</span>"
      ausgabe.Write(sHtmlAusgabe)
      Return
    End If

    If DisplayStyle = enStyle.Style1 Then
      sStyleFolder = "Office"
    ElseIf DisplayStyle = enStyle.Style2 Then
      sStyleFolder = ""
    ElseIf DisplayStyle = enStyle.Style3 Then
      sStyleFolder = "Office2003"
    ElseIf DisplayStyle = enStyle.Style4 Then
      sStyleFolder = "Office2003S"
    End If

    ' Clearing the border first means the style attributes added next carry a zero border width on
    ' the iframe.
    BorderStyle = 0
    BorderWidth = Unit.Pixel(0)
    AddAttributesToRender(ausgabe)
    ' Each value is appended to the query string as it is, with no URL encoding.
    sHtmlAusgabe = EditorDirectory & "pinEdit.html?"
    sHtmlAusgabe = sHtmlAusgabe & "eu=" & EditorDirectory
    ' cu carries the application's base URL and cp its physical path, both with forward slashes.
    sHtmlAusgabe = sHtmlAusgabe & "&cu=" & GetContextUrl()
    sHtmlAusgabe = sHtmlAusgabe & "&cp=" & getContextPath()
    sHtmlAusgabe = sHtmlAusgabe & "&af=" & IIf(AutoFocus = True, "1", "0")


    sHtmlAusgabe = sHtmlAusgabe & "&lng=" & Me.Language & "&style=" & sStyleFolder

    If (Not Me.File = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&url=" & Me.File
    End If

    If (Not Me.DocumentDir = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&dd=" & Me.DocumentDir
    End If
    If (Not Me.ImageDir = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&id=" & Me.ImageDir
    End If

    If (Not m_sToolbar = "") And (m_enToolbarConfig = enToolbarConfiguration.ToolbarDesigner) Then
      sHtmlAusgabe = sHtmlAusgabe & "&tb=" & m_sToolbar
    End If

    If (Not IntellisenseKey = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&is=" & IntellisenseKey
    End If

    If (HtmlMode = enHtmlMode.All) Then
      sHtmlAusgabe = sHtmlAusgabe & "&hm=2"
    End If


    If ReturnMode = enReturnMode.BR Then
      sHtmlAusgabe = sHtmlAusgabe & "&rm=1"
    End If

    If Menu = True Then
      sHtmlAusgabe = sHtmlAusgabe & "&me=1"
    Else
      sHtmlAusgabe = sHtmlAusgabe & "&me=0"
    End If

    If (Not UserCode = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&uc=" & UserCode
    End If

    If (Not SaveAdapterUrl = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&sa=" & SaveAdapterUrl
    End If

    If (Me.m_enToolbarConfig = enToolbarConfiguration.pinToolbar) Then
      sHtmlAusgabe = sHtmlAusgabe & "&si=1"
    End If

    If Me.HierarchyBar = True Then
      sHtmlAusgabe = sHtmlAusgabe & "&hb=1"
    Else
      sHtmlAusgabe = sHtmlAusgabe & "&hb=0"
    End If

    If Me.AttributeArea = True Then
      sHtmlAusgabe = sHtmlAusgabe & "&aa=1"
    End If

    If Me.DocumentView = True Then
      sHtmlAusgabe = sHtmlAusgabe & "&dv=1"
    End If

    If (Not RelativeBaseImageUrl = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&rpi=" & RelativeBaseImageUrl
    End If

    If (Not RelativeBaseLinkUrl = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&rpl=" & RelativeBaseLinkUrl
    End If

    If Me.ReadOnly = True Then
      sHtmlAusgabe = sHtmlAusgabe & "&ro=1"
    End If

    If (Not DialogFilterDocument = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&dfd=" & Me.DialogFilterDocument
    End If

    If (Not DialogFilterImage = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&dfi=" & Me.DialogFilterImage
    End If

    If (Not DialogFilterLink = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&dfl=" & Me.DialogFilterLink
    End If

    If PrettyHtmlFormat = True Then
      sHtmlAusgabe = sHtmlAusgabe & "&pfo=1"
    Else
      sHtmlAusgabe = sHtmlAusgabe & "&pfo=0"
    End If

    If Me.FirstTableRowIsHeader = False Then
      sHtmlAusgabe = sHtmlAusgabe & "&trh=0"
    End If

    If Me.HTMLSyntaxColoring = False Then
      sHtmlAusgabe = sHtmlAusgabe & "&sc=0"
    End If

    ' Dictionary choice: dp when SpellDictionaryPath is set, else udp when SpellUserDictionaryPath
    ' is set, else dp pointing at add-on/spell/default.dict under the editor directory.
    If (Not SpellDictionaryPath = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&dp=" & SpellDictionaryPath
    Else
      If (Not SpellUserDictionaryPath = "") Then
        sHtmlAusgabe = sHtmlAusgabe & "&udp=" & SpellUserDictionaryPath
      Else
        Try
          Dim dicPath As String
          ' If MapPath throws, for example because the editor directory is on another host, the
          ' exception is swallowed and no dictionary parameter is sent.
          dicPath = Page.Server.MapPath(Me.EditorDirectory & "add-on/spell/default.dict")
          dicPath = dicPath.Replace("\", "/")
          sHtmlAusgabe = sHtmlAusgabe & "&dp=" & dicPath
        Catch ex As Exception

        End Try
      End If
    End If

    If (Not SpellLicenseKey = "") Then
      sHtmlAusgabe = sHtmlAusgabe & "&spk=" & SpellLicenseKey
    End If

    If m_sStartupMode <> enStartup.Edit Then
      If m_sStartupMode = enStartup.Html Then
        sHtmlAusgabe = sHtmlAusgabe & "&sm=h"
      End If
      If m_sStartupMode = enStartup.Preview Then
        sHtmlAusgabe = sHtmlAusgabe & "&sm=p"
      End If
    End If

    ' Adapter URLs are sent as ta= and ia= only when they were changed from their defaults.
    If TextModuleAdapterUrl <> "adapter/textmoduleadapter.aspx" And TextModuleAdapterUrl <> "" Then
      sHtmlAusgabe = sHtmlAusgabe & "&ta=" & TextModuleAdapterUrl
    End If

    If IntellisenseAdapterUrl <> "adapter/intellisenseadapter.aspx" And IntellisenseAdapterUrl <> "" Then
      sHtmlAusgabe = sHtmlAusgabe & "&ia=" & IntellisenseAdapterUrl
    End If

    If debugMode = True Then
      sHtmlAusgabe = sHtmlAusgabe & "&dbm=1"
    Else
      sHtmlAusgabe = sHtmlAusgabe & "&dbm=0"
    End If


    ausgabe.AddAttribute("src", sHtmlAusgabe)
    ' The name, and the id added by AddAttributesToRender, both equal ClientID, which is how the
    ' client scripts find this iframe.
    ausgabe.AddAttribute("name", Me.ClientID)
    ausgabe.AddAttribute("frameborder", "0")
    ausgabe.AddAttribute("value", "Needed")
    ausgabe.AddStyleAttribute("overflow", "hidden")

    ' Width and Height are written in their unit string form, such as "500px".
    ausgabe.AddAttribute("width", Width.ToString())
    ausgabe.AddAttribute("height", Height.ToString())
    ausgabe.RenderBeginTag("iframe")
    ausgabe.RenderEndTag()


    Dim tempContext As String
    If (UCase(Left(Page.Request.Browser.Type, 2)) = "IE") And Page.Request.Browser.MajorVersion = 5 And Page.Request.Browser.MinorVersion = 0 Then
      tempContext = "window"
    Else
      tempContext = "contentWindow"

    End If


    Dim strTagInhalt As String
    Dim strContent As String = ""
    ' The style sheet is fetched on the server and inlined as a style element ahead of the
    ' content; ReadFileFromUrl gives "https" for https URLs and "" on failure, and both leave the
    ' content alone.
    If (m_sStyleSheetUrl <> "") Then
      Dim tmpString As String = ReadFileFromUrl(m_sStyleSheetUrl)
      If (tmpString <> "") And (tmpString <> "https") Then
        strContent = "<style>" & tmpString & "</style>" & m_sText
      Else
        strContent = m_sText
      End If
    Else
      strContent = m_sText
    End If

    ' ViewState receives the content including any inlined style element, so Text returns that
    ' combined string afterwards.
    If (ViewState("TEXT") <> strContent) Then
      ViewState("TEXT") = strContent
    End If

    ' Closing textarea tags are swapped for a marker so the content cannot end the hidden textarea
    ' early; only the all-lowercase and all-uppercase spellings are replaced.
    If strContent.IndexOf("</textarea>") <> 0 Then
      strContent = strContent.Replace("</textarea>", "###TEXTAREA###")
      strContent = strContent.Replace("</TEXTAREA>", "###TEXTAREA###")

    End If

    ' HTML-encoding keeps the markup as literal text inside the textarea, and the browser decodes
    ' it again when the script reads its value.
    strContent = System.Web.HttpUtility.HtmlEncode(strContent)
    ' strTagInhalt starts as Nothing, which VB concatenates as an empty string.
    strTagInhalt = strTagInhalt & "<textarea style='visibility:hidden' id='" & Me.ClientID & "_data'>" & strContent & "</textarea>"
    ausgabe.Write(strTagInhalt)

  End Sub

  ''' <summary>
  ''' Fetches a URL with a GET request and a 10 second timeout and returns the body; https URLs are
  ''' not fetched and yield "https", and any exception yields "".
  ''' </summary>
  Private Function ReadFileFromUrl(ByVal sUrl As String) As String
    Dim objRequest As System.Net.HttpWebRequest
    Dim objResponse As System.Net.HttpWebResponse = Nothing
    Dim objStreamReader As System.IO.StreamReader = Nothing
    Dim strContent As String = "1"
    Try
      If Not sUrl.ToLower().StartsWith("https") Then
        objRequest = CType(System.Net.WebRequest.Create(sUrl), Net.HttpWebRequest)
        objRequest.Method = "GET"
        objRequest.Timeout = 10000
        objResponse = CType(objRequest.GetResponse(), Net.HttpWebResponse)
        objStreamReader = New System.IO.StreamReader(objResponse.GetResponseStream())
        strContent = objStreamReader.ReadToEnd()
        objStreamReader.Close()
        objResponse.Close()
        ' Stream and response are closed here and again in Finally; the second close is harmless
        ' and covers the exception path.
        objRequest.Abort()
      Else
        strContent = "https"
      End If
    Catch ex As Exception
      strContent = ""
    Finally
      If Not objStreamReader Is Nothing Then objStreamReader.Close()
      If Not objResponse Is Nothing Then objResponse.Close()
    End Try

    Return strContent
  End Function
#End Region

#Region "Misc functions"
  ''' <summary>
  ''' Decides whether the editor files can be used, and fills EditorDirectory with the application
  ''' path plus "editor" when it was empty.
  ''' </summary>
  Private Function IsEditorFolderAvailable() As Boolean

    Dim strContent As String = ""
    Dim appPath As String = ""

    Try
      ' A root application gives "/" and a virtual directory such as "/myapp" becomes "/myapp/" in
      ' the check below.
      appPath = Page.Request.ApplicationPath

    Catch ex As Exception
      appPath = ""
    End Try

    If appPath.EndsWith("/") = False Then
      appPath = appPath & "/"
    End If

    Try
      ' With no directory set, debug mode checks for editor\pinEdit.html on disk and otherwise
      ' assumes it exists; when the file is missing the function ends with its default False.
      If EditorDirectory = "" Then
        If Me.DebugMode = True Then
          strContent = Page.Request.PhysicalApplicationPath & "editor\pinEdit.html"
          If System.IO.File.Exists(strContent) = True Then
            ' Assigning through the property runs CheckStringAddSlash, so "/myapp/editor" is
            ' stored as "/myapp/editor/".
            EditorDirectory = appPath & "editor"
            IsEditorFolderAvailable = True
          End If
        Else
          EditorDirectory = appPath & "editor"
          IsEditorFolderAvailable = True
        End If
        Exit Function
      Else
        If Me.DebugMode = True Then
          strContent = Me.EditorDirectory + "pinEdit.html"
          ' An https editor URL yields the "https" marker, which is not empty, so it counts as
          ' available without any request.
          Dim temp1 As Object = ReadFileFromUrl(strContent)
          If temp1 <> "" Then
            IsEditorFolderAvailable = True
            Exit Function
          Else
            Dim filePath As String
            Dim objectStreamReader As System.IO.StreamReader
            ' When the HTTP read fails, the file is read through MapPath instead; if that throws,
            ' control reaches the catch and the result is False.
            filePath = Page.Server.MapPath(EditorDirectory & "pinEdit.html")
            objectStreamReader = New System.IO.StreamReader(filePath)
            strContent = objectStreamReader.ReadToEnd()
            objectStreamReader.Close()
            IsEditorFolderAvailable = True
            Exit Function
          End If
        Else
          ' Outside debug mode a configured directory is accepted without any check.
          IsEditorFolderAvailable = True
          Exit Function
        End If
      End If
    Catch ex As Exception
    End Try

    IsEditorFolderAvailable = False
    Exit Function

  End Function

  ''' <summary>
  ''' Returns the physical application path with backslashes turned into forward slashes, for the
  ''' cp= parameter.
  ''' </summary>
  Private Function getContextPath()
    Return Page.Request.PhysicalApplicationPath.Replace("\", "/")
  End Function

  Private Function GetContextUrl() As String

    Dim strCurrentUrl As String = ""
    Dim strPortAddon As String

    Try
      strPortAddon = ""
      If Page.Request.Url.Port <> 80 Then
        strPortAddon = ":" & Page.Request.Url.Port
      End If
      If Page.Request.IsSecureConnection = True Then
        strCurrentUrl = "https" & Uri.SchemeDelimiter & Page.Request.Url.Host & strPortAddon & Page.Request.ApplicationPath
      Else
        strCurrentUrl = "http" & Uri.SchemeDelimiter & Page.Request.Url.Host & strPortAddon & Page.Request.ApplicationPath
      End If
    Catch ex As Exception
      strCurrentUrl = ""
    End Try

    If strCurrentUrl.EndsWith("/") = False Then
      strCurrentUrl = strCurrentUrl + "/"
    End If

    Return strCurrentUrl
  End Function


  ''' <summary>
  ''' Trims, turns "\\" and then "\" into "/", and adds a trailing slash to non-empty values, so
  ''' C:\docs becomes C:/docs/, while an empty value stays empty.
  ''' </summary>
  Private Function CheckStringAddSlash(ByVal value As String) As String

    Dim strToSet As String = ""
    strToSet = Trim(value)
    strToSet = strToSet.Replace("\\", "/")
    strToSet = strToSet.Replace("\", "/")

    If (Not (strToSet = "")) And (strToSet.EndsWith("/") = False) Then
      strToSet = strToSet & "/"
    End If

    Return strToSet
  End Function

  ''' <summary>
  ''' Builds the body of __editEditorUpdate, which copies the editor content into the hidden field
  ''' named "__" + id + "_State".
  ''' </summary>
  Private Function GetUpdateCode()
    Dim myFunction As String
    Dim script As String
    Dim myContext As String
    script = ""
    myFunction = ""
    myContext = ""

    If m_enTextmode = enTextMode.HTML Then
      myFunction = ".editGetHtml()"
    ElseIf m_enTextmode = enTextMode.Text Then
      myFunction = ".editGetText()"
    ElseIf m_enTextmode = enTextMode.XHTML Then
      myFunction = ".editGetXHtml()"
    ElseIf m_enTextmode = enTextMode.HTMLBody Then
      myFunction = ".editGetBodyHtml()"
    ElseIf m_enTextmode = enTextMode.HTMLRelative Then
      myFunction = ".editGetHtmlRel()"
    ElseIf m_enTextmode = enTextMode.HTMLBodyRelative Then
      myFunction = ".editGetBodyHtmlRel()"
    ElseIf m_enTextmode = enTextMode.XHTMLBody Then
      myFunction = ".editGetXHtmlBody()"
    End If

    ' Browser types beginning "IE" at version 5.0 address the iframe through window, and all
    ' others through contentWindow.
    If (UCase(Left(Page.Request.Browser.Type, 2)) = "IE") And Page.Request.Browser.MajorVersion = 5 And Page.Request.Browser.MinorVersion = 0 Then
      myContext = "window"
    Else
      myContext = "contentWindow"

    End If

    ' For "IE" types the hidden field is found by element id; other browsers reach it as a named
    ' member of the enclosing server form.
    If (UCase(Left(Page.Request.Browser.Type, 2))) = "IE" Then
      script = "if(document.getElementById('__' + id + '_State')) "
      script = script & "document.getElementById('__' + id + '_State').value = document.getElementById(id)." & myContext & myFunction & ";"
    Else
      ' The walk up the parents requires the control to sit inside an HtmlForm, whose ClientID
      ' becomes the form name in the script.
      Dim ctr As Control = Me
      Do
        ctr = ctr.Parent
      Loop Until (ctr.GetType() Is GetType(System.Web.UI.HtmlControls.HtmlForm))

      ' For form "form1" and HTMLBody mode the script evaluates "document.forms['form1'].__" + id
      ' + "_State.value = document.getElementById('" + id + "').contentWindow.editGetBodyHtml()".
      script = "if(eval(""document.forms['" & ctr.ClientID & "'].__"" + id + ""_State)) "
      script = script & "eval(""" & "document.forms['" & ctr.ClientID & "'].__"" + id + ""_State.value = document.getElementById('"" + id + ""')." & myContext & myFunction & """);"
    End If

    Return script
  End Function


  ''' <summary>
  ''' Reads the key as pairs of hex digits, turns each pair into a character after XOR with &amp;HF,
  ''' and accepts only when the result starts with "EDIT" and characters 6 and 7 give a number of at
  ''' least m_iEditVersionIntern.
  ''' </summary>
  Private Function checkLicense() As Boolean

    Dim i As Integer
    Dim sLicense As Long
    Dim sChar As String = ""
    Try
      For i = 0 To m_sLicenseKey.Length - 1 Step 2
        ' A key with an odd length or a non-hex pair throws here, and the catch turns that into
        ' False.
        sLicense = CLng("&H" & m_sLicenseKey.Substring(i, 2))
        sChar = sChar & Chr(sLicense Xor &HF)
      Next


      If Not sChar.Substring(0, 4) = "EDIT" Then
        Return False
      End If

      ' Non-numeric characters at positions 6 and 7 make CInt throw, which also ends in False.
      If CInt(sChar.Substring(6, 2)) < m_iEditVersionIntern Then
        Return False
      End If

    Catch ex As Exception
      Return False
    End Try

    Return True

  End Function


#End Region

End Class
