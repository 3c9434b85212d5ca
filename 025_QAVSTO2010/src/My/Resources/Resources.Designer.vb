Option Strict On
Option Explicit On

Imports System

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("QA_VSTO_2010.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property AlertMessage() As String
            Get
                Return ResourceManager.GetString("AlertMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Color_Blue() As String
            Get
                Return ResourceManager.GetString("Color_Blue", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Color_Green() As String
            Get
                Return ResourceManager.GetString("Color_Green", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Color_Red() As String
            Get
                Return ResourceManager.GetString("Color_Red", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CommandBarName() As String
            Get
                Return ResourceManager.GetString("CommandBarName", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property customUI() As String
            Get
                Return ResourceManager.GetString("customUI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property customUI_Appt() As String
            Get
                Return ResourceManager.GetString("customUI_Appt", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property customUI_ComboSample() As String
            Get
                Return ResourceManager.GetString("customUI_ComboSample", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property customUI_Compose() As String
            Get
                Return ResourceManager.GetString("customUI_Compose", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property customUI_Home() As String
            Get
                Return ResourceManager.GetString("customUI_Home", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property customUI_Read() As String
            Get
                Return ResourceManager.GetString("customUI_Read", resourceCulture)
            End Get
        End Property
        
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
        
        Friend ReadOnly Property Ribbon_BlankButtonCap() As String
            Get
                Return ResourceManager.GetString("Ribbon_BlankButtonCap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_BlankButtonTip() As String
            Get
                Return ResourceManager.GetString("Ribbon_BlankButtonTip", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_ColorButtonCap() As String
            Get
                Return ResourceManager.GetString("Ribbon_ColorButtonCap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_ColorButtonTip() As String
            Get
                Return ResourceManager.GetString("Ribbon_ColorButtonTip", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_ConfigButtonCap() As String
            Get
                Return ResourceManager.GetString("Ribbon_ConfigButtonCap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_ConfigButtonTip() As String
            Get
                Return ResourceManager.GetString("Ribbon_ConfigButtonTip", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_GroupColorWidgets() As String
            Get
                Return ResourceManager.GetString("Ribbon_GroupColorWidgets", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_GroupResultsQuickAdd() As String
            Get
                Return ResourceManager.GetString("Ribbon_GroupResultsQuickAdd", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_QuickAddButtonCap() As String
            Get
                Return ResourceManager.GetString("Ribbon_QuickAddButtonCap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Ribbon_QuickAddButtonTip() As String
            Get
                Return ResourceManager.GetString("Ribbon_QuickAddButtonTip", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
