''' <summary>
''' One main tab of a screen: whether it is shown and its caption (Sys.TabVisible and SWField.TabVisible hold these).
''' </summary>
Public Class clsMainTabs
  Public Value As Boolean
  Public Caption As String = ""
End Class
