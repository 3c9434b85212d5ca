''' <summary>
''' Column numbers of the screen-definition arrays (arrColumns, arrFieldProp, arrGridProp) and the
''' event codes of ValidCol, as the builder fills and reads them.
''' </summary>
Public Module SharedConst
    ' arrColumns: one row per RefColumn field.
    Public Enum Enum_ctl_Columns
        c_lngCONTROLWIDTH = 3
        c_lngCONTROLHEIGHT = 4
        c_strREQUIRED = 8
        c_lngCONTROLTOP = 18
        c_lngCONTROLLEFT = 19
        c_siTABPAGE = 20
        c_strCONTROLVISIBLE = 23
        c_strINCLUDETIME = 31
        c_strSETFOCUS = 32
        c_strLABELFONTNAME = 35
        c_lngLABELFONTSIZE = 36
        c_strLABELFONTBOLD = 37
        c_strLABELFONTITALIC = 38
        c_lngTABINDEX = 43
        c_strSHOWSPINNER = 53
        c_strSHOWDATEDROP = 54
        c_strAMPM = 56
    End Enum

    ' arrFieldProp: one row per field of the screen.
    Public Enum ePropArrayMembers
        eName = 0
        eFieldType = 1
        eDefault = 3
        eValidationType = 4
        eAddMask = 9
        eCheckIfDisabled = 13
        eCheckIfHidden = 14
        eReadOnly = 16
        eDefaultTime = 26
        ectl = 44
    End Enum
    Public Const constiColName As Integer = 0
    Public Const constcType As Integer = 1
    Public Const constiValidType As Integer = 1
    Public Const constcFieldType As Integer = 4
    Public Const constcZombie As Integer = 9
    Public Const constcLookupTable As Integer = 15
    Public Const constcValidInput As Integer = 16
    Public Const constcVisible As Integer = 18
    Public Const constiReturnBoolean As Integer = 28
    Public Const constcEnabled As Integer = 30
    Public Const constcContainer_Col As Integer = 38
    Public Const constcContainer_Tab As Integer = 39
    Public Const constcControlType As Integer = 43
    Public Const constcCControl As Integer = 44
    Public Const constcLabel As Integer = 45
    Public Const colx_objLBL_FLD_LABEL As Integer = 45
    Public Const constcTabEnabledCollection As Integer = 48
    Public Const constcTabVisibleCollection As Integer = 49

    ' arrGridProp: one row per child grid; columns 14 to 18 hold its buttons.
    Public Const lngGridPropGridEditEnabled As Integer = 0
    Public Const glngGridPropGridEditEnabled As Integer = 0
    Public Const lngGridPropGridName As Integer = 4
    Public Const lngGridPropGridaddeditsetting As Integer = 5
    Public Const glngGridPropGridaddeditsetting As Integer = 5
    Public Const lngGridPropGridAddEnabled As Integer = 5
    Public Const lngGridPropGridreplicatesetting As Integer = 6
    Public Const glngGridPropGridreplicatesetting As Integer = 6
    Public Const lngGridPropGridReplicateEnabled As Integer = 6
    Public Const lngGridPropGriddeletesetting As Integer = 7
    Public Const glngGridPropGriddeletesetting As Integer = 7
    Public Const lngGridPropGridDeleteEnabled As Integer = 7
    Public Const glngGridpropGridPrintEnabled As Integer = 8
    Public Const lngGridPropGridControlVisible As Integer = 12
    Public Const lngGridPropAddButton As Integer = 14
    Public Const lngGridPropReplicateButton As Integer = 15
    Public Const lngGridPropEditButton As Integer = 16
    Public Const lngGridPropDeleteButton As Integer = 17
    Public Const lngGridPropPrintButton As Integer = 18

    ' ValidCol's intValidType: which host event is raised.
    Public Enum SWEventType
        BeforeNew = 0
        BeforeSubSet = 1
        ButtonClick = 2
        ReCalc = 3
        JustAfterSave = 4
        JustBeforeSave = 5
        PreValidation = 6
        PostValidation = 7
        JustBeforeCancel = 8
        UnLoad = 9
        SpinChange = 10
        ExtraButtonClick = 11
        BeforeEdit = 12
        SWGotFocus = 13
        LoadAfterInit = 14
        FillUDFGrid = 15
        JustBeforeLock = 16
    End Enum

    Public Enum ReplaceOrMergeType
        Replace = 1
        Merge = 2
    End Enum

    Public Const vbKeyA As Integer = Keys.A
    Public Const vbKeyD As Integer = Keys.D
    Public Const vbKeyE As Integer = Keys.E
    Public Const vbKeyF As Integer = Keys.F
    Public Const vbKeyP As Integer = Keys.P
    Public Const vbKeyQ As Integer = Keys.Q
    Public Const vbKeyR As Integer = Keys.R
    Public Const vbKeyS As Integer = Keys.S
    Public Const vbKeyEscape As Integer = Keys.Escape
    Public Const vbKeyF1 As Integer = Keys.F1
    Public Const vbKeyF2 As Integer = Keys.F2
    Public Const vbKeyF4 As Integer = Keys.F4
    Public Const vbKeyF5 As Integer = Keys.F5
End Module
