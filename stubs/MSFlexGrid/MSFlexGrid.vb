' Stand-in for the MSFlexGrid ActiveX control (MSFlexGridLib) and its AxHost wrapper (AxMSFlexGridLib): a text
' matrix shown in a WinForms DataGridView.
Namespace MSFlexGridLib
    Public Enum HighLightSettings
        flexHighlightNever
        flexHighlightAlways
        flexHighlightWithFocus
    End Enum
    Public Class MSFlexGridClass
        Inherits AxMSFlexGridLib.AxMSFlexGrid
    End Class
End Namespace

Namespace AxMSFlexGridLib
    Public Class DMSFlexGridEvents_KeyPressEvent
        Public keyAscii As Short
        Public Sub New(k As Short)
            keyAscii = k
        End Sub
    End Class
    Public Delegate Sub DMSFlexGridEvents_KeyPressEventHandler(sender As Object, e As DMSFlexGridEvents_KeyPressEvent)

    ' The AxHost wrapper's accessor methods; the derived class adds the ActiveX control's indexed properties.
    Public MustInherit Class AxMSFlexGridAccessors
        Inherits Control
        Protected MustOverride Function GetText(r As Integer, c As Integer) As String
        Protected MustOverride Sub SetText(r As Integer, c As Integer, v As String)
        Protected MustOverride Sub SetAlign(c As Integer, v As Short)
        Public Function get_TextMatrix(r As Integer, c As Integer) As String
            Return GetText(r, c)
        End Function
        Public Sub set_TextMatrix(r As Integer, c As Integer, value As String)
            SetText(r, c, value)
        End Sub
        Public Sub set_ColAlignment(c As Integer, value As Short)
            SetAlign(c, value)
        End Sub
        Protected MustOverride Sub SetWidth(c As Integer, v As Integer)
        Public Sub set_ColWidth(c As Integer, value As Integer)
            SetWidth(c, value)
        End Sub
    End Class

    Public Class AxMSFlexGrid
        Inherits AxMSFlexGridAccessors
        Implements System.ComponentModel.ISupportInitialize
        Private ReadOnly view As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .ReadOnly = True, .RowHeadersVisible = False, .ColumnHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        Public Event ClickEvent As EventHandler
        Public Event DblClick As EventHandler
        Public Event RowColChange As EventHandler
        Public Event SelChange As EventHandler
        Public Event KeyPressEvent As DMSFlexGridEvents_KeyPressEventHandler
        Public Sub New()
            Controls.Add(view)
            Cols = 2
            Rows = 2
            AddHandler view.CellClick, Sub(s, e)
                                           If e.RowIndex >= 0 Then Row = e.RowIndex : Col = Math.Max(e.ColumnIndex, 0)
                                           RaiseEvent ClickEvent(Me, EventArgs.Empty)
                                       End Sub
            AddHandler view.CellDoubleClick, Sub(s, e) RaiseEvent DblClick(Me, EventArgs.Empty)
            AddHandler view.CellMouseMove, Sub(s, e)
                                               MouseRow = e.RowIndex
                                               MouseCol = e.ColumnIndex
                                           End Sub
            AddHandler view.KeyPress, Sub(s, e) RaiseEvent KeyPressEvent(Me, New DMSFlexGridEvents_KeyPressEvent(CShort(AscW(e.KeyChar))))
        End Sub
        Public Property Rows As Integer
            Get
                Return view.RowCount
            End Get
            Set(value As Integer)
                view.RowCount = Math.Max(value, 0)
            End Set
        End Property
        Public Property Cols As Integer
            Get
                Return view.ColumnCount
            End Get
            Set(value As Integer)
                view.ColumnCount = Math.Max(value, 1)
            End Set
        End Property
        Public Property FixedRows As Integer = 1
        Public Property FixedCols As Integer
        Public Property Row As Integer
        Public Property Col As Integer
        Public Property RowSel As Integer
        Public Property ColSel As Integer
        Public Property MouseRow As Integer
        Public Property MouseCol As Integer
        Public Property Redraw As Boolean = True
        Public Property OcxState As Object
        Public Property HighLight As MSFlexGridLib.HighLightSettings
        Public Property CellPictureAlignment As Short
        Public Property CellAlignment As Short
        Public Property ForeColorSel As Color
        Public Property BackColorSel As Color
        Private ReadOnly Property Cur As DataGridViewCell
            Get
                Return view.Rows(Row).Cells(Col)
            End Get
        End Property
        Public Property CellPicture As Image
            Get
                Return TryCast(Cur.Tag, Image)
            End Get
            Set(value As Image)
                Cur.Tag = value
            End Set
        End Property
        Public Property CellBackColor As Color
            Get
                Return Cur.Style.BackColor
            End Get
            Set(value As Color)
                Cur.Style.BackColor = value
            End Set
        End Property
        Public Property CellForeColor As Color
            Get
                Return Cur.Style.ForeColor
            End Get
            Set(value As Color)
                Cur.Style.ForeColor = value
            End Set
        End Property
        Protected Overrides Function GetText(r As Integer, c As Integer) As String
            Return TextMatrix(r, c)
        End Function
        Protected Overrides Sub SetText(r As Integer, c As Integer, v As String)
            TextMatrix(r, c) = v
        End Sub
        Protected Overrides Sub SetWidth(c As Integer, v As Integer)
            ColWidth(c) = v
        End Sub
        Protected Overrides Sub SetAlign(c As Integer, v As Short)
            ColAlignment(c) = v
        End Sub
        Public Shadows Property TextMatrix(r As Integer, c As Integer) As String
            Get
                Return CStr(If(view.Rows(r).Cells(c).Value, ""))
            End Get
            Set(value As String)
                view.Rows(r).Cells(c).Value = value
            End Set
        End Property
        ' Widths are in twips, as in the ActiveX control.
        Public Shadows Property ColWidth(c As Integer) As Integer
            Get
                Return view.Columns(c).Width * 15
            End Get
            Set(value As Integer)
                ' (a width of 0 hides the column, as in MSFlexGrid)
                view.Columns(c).Visible = value > 0
                view.Columns(c).Width = Math.Max(value \ 15, view.Columns(c).MinimumWidth)
            End Set
        End Property
        Public Property RowHeight(r As Integer) As Integer
            Get
                Return view.Rows(r).Height * 15
            End Get
            Set(value As Integer)
                view.Rows(r).Height = Math.Max(value \ 15, 2)
            End Set
        End Property
        Public Shadows Property ColAlignment(c As Integer) As Short
            Get
                Return CShort(view.Columns(c).DefaultCellStyle.Alignment)
            End Get
            Set(value As Short)
                view.Columns(c).DefaultCellStyle.Alignment = If(value >= 6, DataGridViewContentAlignment.MiddleRight, If(value >= 3, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleLeft))
            End Set
        End Property
        ' Sort: 1/2 = generic ascending/descending on column Col, fixed rows stay on top.
        Public WriteOnly Property Sort As Integer
            Set(value As Integer)
                Dim data = Enumerable.Range(FixedRows, Math.Max(view.RowCount - FixedRows, 0)).Select(Function(i) Enumerable.Range(0, view.ColumnCount).Select(Function(c) view.Rows(i).Cells(c).Value).ToArray()).ToList()
                Dim key = Function(r As Object()) CStr(If(r(Col), ""))
                data = If(value Mod 2 = 0, data.OrderByDescending(key), data.OrderBy(key)).ToList()
                For i = 0 To data.Count - 1
                    For c = 0 To view.ColumnCount - 1
                        view.Rows(i + FixedRows).Cells(c).Value = data(i)(c)
                    Next
                Next
            End Set
        End Property
        Public Sub AddItem(item As String, Optional index As Object = Nothing)
            Dim r = view.Rows.Add()
            Dim parts = item.Split(ControlChars.Tab)
            For i = 0 To Math.Min(parts.Length, view.ColumnCount) - 1
                view.Rows(r).Cells(i).Value = parts(i)
            Next
        End Sub
        Public Sub RemoveItem(index As Integer)
            view.Rows.RemoveAt(index)
        End Sub
        Public Sub Clear()
            For Each r As DataGridViewRow In view.Rows
                For Each c As DataGridViewCell In r.Cells
                    c.Value = Nothing
                Next
            Next
        End Sub
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
