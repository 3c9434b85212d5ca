Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("QA_VSTO_2007.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to *** QuickAdd Message ***.
        '''</summary>
        Friend ReadOnly Property AlertMessage() As String
            Get
                Return ResourceManager.GetString("AlertMessage", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Blue.
        '''</summary>
        Friend ReadOnly Property Color_Blue() As String
            Get
                Return ResourceManager.GetString("Color_Blue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Green.
        '''</summary>
        Friend ReadOnly Property Color_Green() As String
            Get
                Return ResourceManager.GetString("Color_Green", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Red.
        '''</summary>
        Friend ReadOnly Property Color_Red() As String
            Get
                Return ResourceManager.GetString("Color_Red", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DefaultName.
        '''</summary>
        Friend ReadOnly Property CommandBarName() As String
            Get
                Return ResourceManager.GetString("CommandBarName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;customUI       xmlns=&quot;http://schemas.microsoft.com/office/2009/07/customui&quot;&gt;  &lt;commands&gt;     &lt;button idMso=&quot;FileSave&quot; visible=&quot;false&quot; /&gt;  &lt;/commands&gt;&lt;/customUI&gt;.
        '''</summary>
        Friend ReadOnly Property customUI() As String
            Get
                Return ResourceManager.GetString("customUI", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;customUI     xmlns=&quot;http://schemas.microsoft.com/office/2006/01/customui&quot;&gt;  &lt;commands&gt;      &lt;button idMso=&quot;FileSave&quot; visible=&quot;false&quot; /&gt;  &lt;/commands&gt;  &lt;ribbon startFromScratch=&quot;false&quot;&gt;        &lt;tabs&gt;            &lt;tab id=&quot;CustomTab&quot; label=&quot;Appointment&quot; insertAfterMso=&quot;TabAppointment&quot;&gt;                &lt;group idMso=&quot;GroupShow&quot;/&gt;                &lt;group idMso=&quot;GroupClipboard&quot;/&gt;                &lt;group idMso=&quot;GroupAppointmentActions&quot;/&gt;                &lt;group idMso=&quot;GroupInsert&quot;/&gt;       [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property customUI_Appt() As String
            Get
                Return ResourceManager.GetString("customUI_Appt", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot;?&gt;&lt;customUI xmlns=&quot;http://schemas.microsoft.com/office/2006/01/customui&quot; onLoad=&quot;Ribbon_Load&quot;&gt;
        '''  &lt;ribbon&gt;
        '''    &lt;tabs&gt;
        '''      &lt;tab id=&quot;CustomTab&quot; label=&quot;Results Quick Add&quot;&gt;
        '''        &lt;group id=&quot;ComboSample&quot; label=&quot;Combo Sample Box&quot;&gt;
        '''          &lt;dropDown id=&quot;Combo1&quot; 
        '''                    label=&quot;Orange: &quot;
        '''                    onAction=&quot;Ribbon_Combo1_Click&quot;
        '''                    getItemCount=&quot;Ribbon_Combo1_GetItemCount&quot;
        '''                    getItemLabel=&quot;Ribbon_Combo1_GetItemLabel&quot;
        '''                    showLabel=&quot;true&quot;
        '''        [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property customUI_ComboSample() As String
            Get
                Return ResourceManager.GetString("customUI_ComboSample", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;customUI     xmlns=&quot;http://schemas.microsoft.com/office/2006/01/customui&quot;&gt;  &lt;commands&gt;      &lt;button idMso=&quot;FileSave&quot; visible=&quot;false&quot; /&gt;  &lt;/commands&gt;  &lt;ribbon startFromScratch=&quot;false&quot;&gt;        &lt;tabs&gt;            &lt;tab id=&quot;CustomTab&quot; label=&quot;Message&quot; insertAfterMso=&quot;TabMail&quot;&gt;                &lt;group idMso=&quot;GroupClipboard&quot;/&gt;                &lt;group idMso=&quot;GroupBasicText&quot;/&gt;                &lt;group idMso=&quot;GroupInclude&quot;/&gt;                &lt;group idMso=&quot;GroupZoom&quot;/&gt;            &lt;/tab&gt;        &lt;/tabs&gt;    &lt;/ribbon&gt;&lt;/customUI&gt;.
        '''</summary>
        Friend ReadOnly Property customUI_Compose() As String
            Get
                Return ResourceManager.GetString("customUI_Compose", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;customUI     xmlns=&quot;http://schemas.microsoft.com/office/2006/01/customui&quot;&gt;  &lt;commands&gt;     &lt;button idMso=&quot;FileSave&quot; visible=&quot;false&quot; /&gt;  &lt;/commands&gt;    &lt;ribbon startFromScratch=&quot;false&quot;&gt;        &lt;tabs&gt;            &lt;tab id=&quot;CustomTab2&quot; label=&quot;Home&quot; insertBeforeMso=&quot;TabHome&quot;&gt;                &lt;group idMso=&quot;GroupNewMailGallery&quot;/&gt;                &lt;group idMso=&quot;GroupRespond&quot;/&gt;                &lt;group idMso=&quot;GroupActions&quot;/&gt;                &lt;group idMso=&quot;GroupMove&quot;/&gt;                &lt;group idMso=&quot;GroupQuickSteps&quot;/&gt;                &lt;group idMso=&quot;GroupFind&quot;/&gt;                 [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property customUI_Home() As String
            Get
                Return ResourceManager.GetString("customUI_Home", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;customUI     xmlns=&quot;http://schemas.microsoft.com/office/2006/01/customui&quot;&gt;  &lt;commands&gt;     &lt;button idMso=&quot;FileSave&quot; visible=&quot;false&quot; /&gt;  &lt;/commands&gt;    &lt;ribbon startFromScratch=&quot;false&quot;&gt;        &lt;tabs&gt;            &lt;tab id=&quot;CustomTab2&quot; label=&quot;Home&quot; insertBeforeMso=&quot;TabHome&quot;&gt;                &lt;group idMso=&quot;GroupNewMailGallery&quot;/&gt;                &lt;group idMso=&quot;GroupRespond&quot;/&gt;                &lt;group idMso=&quot;GroupActions&quot;/&gt;                &lt;group idMso=&quot;GroupMove&quot;/&gt;                &lt;group idMso=&quot;GroupQuickSteps&quot;/&gt;                &lt;group idMso=&quot;GroupFind&quot;/&gt;                 [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property customUI_Read() As String
            Get
                Return ResourceManager.GetString("customUI_Read", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;customUI     xmlns=&quot;http://schemas.microsoft.com/office/2006/01/customui&quot;&gt;  &lt;commands&gt;     &lt;button idMso=&quot;FileSave&quot; visible=&quot;false&quot; /&gt;  &lt;/commands&gt;    &lt;ribbon startFromScratch=&quot;false&quot;&gt;        &lt;tabs&gt;            &lt;tab id=&quot;CustomTab2&quot; label=&quot;Home&quot; insertBeforeMso=&quot;TabHome&quot;&gt;                &lt;group id=&quot;MyGroup1&quot; label=&quot;MyGroup&quot;&gt;                    &lt;button idMso=&quot;PersonalMacros&quot; visible=&quot;true&quot; label=&quot;My New Macros&quot;/&gt;                &lt;/group&gt;                &lt;group idMso=&quot;GroupRespond&quot;/&gt;                &lt;group idMso=&quot;GroupActions&quot;/&gt;                &lt;group idMso=&quot;GroupMove&quot;/&gt;                &lt;group idMso=&quot;GroupQuickSteps&quot;/&gt;          [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property customUI_Sample2() As String
            Get
                Return ResourceManager.GetString("customUI_Sample2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property document_add() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("document_add", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property Results() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Results", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Blank Button.
        '''</summary>
        Friend ReadOnly Property Ribbon_BlankButtonCap() As String
            Get
                Return ResourceManager.GetString("Ribbon_BlankButtonCap", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do something when this button is pressed with this blank button.
        '''</summary>
        Friend ReadOnly Property Ribbon_BlankButtonTip() As String
            Get
                Return ResourceManager.GetString("Ribbon_BlankButtonTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Colorful Button.
        '''</summary>
        Friend ReadOnly Property Ribbon_ColorButtonCap() As String
            Get
                Return ResourceManager.GetString("Ribbon_ColorButtonCap", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Do something cool when this is pressed with this color.
        '''</summary>
        Friend ReadOnly Property Ribbon_ColorButtonTip() As String
            Get
                Return ResourceManager.GetString("Ribbon_ColorButtonTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Config Button.
        '''</summary>
        Friend ReadOnly Property Ribbon_ConfigButtonCap() As String
            Get
                Return ResourceManager.GetString("Ribbon_ConfigButtonCap", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Set the colors in the &quot;config&quot; file..
        '''</summary>
        Friend ReadOnly Property Ribbon_ConfigButtonTip() As String
            Get
                Return ResourceManager.GetString("Ribbon_ConfigButtonTip", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Color Widgets.
        '''</summary>
        Friend ReadOnly Property Ribbon_GroupColorWidgets() As String
            Get
                Return ResourceManager.GetString("Ribbon_GroupColorWidgets", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Results Quick Add.
        '''</summary>
        Friend ReadOnly Property Ribbon_GroupResultsQuickAdd() As String
            Get
                Return ResourceManager.GetString("Ribbon_GroupResultsQuickAdd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Quick Add Button.
        '''</summary>
        Friend ReadOnly Property Ribbon_QuickAddButtonCap() As String
            Get
                Return ResourceManager.GetString("Ribbon_QuickAddButtonCap", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Tell the add-in to QAdd the selected items.
        '''</summary>
        Friend ReadOnly Property Ribbon_QuickAddButtonTip() As String
            Get
                Return ResourceManager.GetString("Ribbon_QuickAddButtonTip", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
