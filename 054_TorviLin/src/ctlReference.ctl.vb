Option Strict Off
Option Explicit On

Imports Legacy.Search
Imports Legacy_Tools

Partial Public Class ctlReference

  Inherits System.Windows.Forms.UserControl
#Region "Event Declarations"
#End Region

End Class
