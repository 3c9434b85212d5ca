Namespace QA_VSTO_2010
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIniTab2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tbcInis As System.Windows.Forms.TabControl
    Friend WithEvents tpIni1 As System.Windows.Forms.TabPage
    Friend WithEvents tpIni2 As System.Windows.Forms.TabPage
    Friend WithEvents tpIni3 As System.Windows.Forms.TabPage
    Friend WithEvents tpIni4 As System.Windows.Forms.TabPage
    Friend WithEvents tpIni5 As System.Windows.Forms.TabPage
    Friend WithEvents gbIniDefaultNo As System.Windows.Forms.GroupBox
    Friend WithEvents opIni9 As System.Windows.Forms.RadioButton
    Friend WithEvents opIni5 As System.Windows.Forms.RadioButton
    Friend WithEvents opIni4 As System.Windows.Forms.RadioButton
    Friend WithEvents opIni3 As System.Windows.Forms.RadioButton
    Friend WithEvents opIni2 As System.Windows.Forms.RadioButton
    Friend WithEvents opIni1 As System.Windows.Forms.RadioButton
    Friend WithEvents frmNoActivity2 As System.Windows.Forms.Panel
    Friend WithEvents _SSTab1_ActivityOptions As System.Windows.Forms.TabPage
    Friend WithEvents cbActivityCompleted As System.Windows.Forms.CheckBox
End Class
End Namespace
