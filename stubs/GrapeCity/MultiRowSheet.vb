' Stand-in for GrapeCity ElTabelle (MultiRowSheet): a DataGridView that shows records ("MRows"), each as
' many grid rows as its Template has cell rows; cells are reached by record index and template key.
Imports System.ComponentModel

Namespace GrapeCity.Win.ElTabelle

    Public Class MultiRowSheet
        Inherits Control
        Implements ISupportInitialize

        Friend WithEvents mgrd As New DataGridView
        Private mobjTemplate As New Template
        Private mobjData As TemplateData
        Private mintFreezeColumns As Integer
        Private mobjColumnHeaders As MColumnHeaders
        Private mobjMRows As MRows

        Public Event CellClick(ByVal sender As Object, ByVal e As MClickEventArgs)

        Public Property AllowUserToAddMRows As Boolean
        ''' <summary>
        ''' FreezeMRows is only stored in this stub, so no grid rows are frozen; in ElTabelle it
        ''' keeps that many leading records in place while the sheet scrolls.
        ''' </summary>
        Public Property FreezeMRows As Integer
        Public Property FreezeLine As GridLine
        Public Property SelectableArea As SelectableArea
        ''' <summary>
        ''' Redraw is only stored in this stub, and the grid keeps repainting after each change;
        ''' ElTabelle suspends drawing while it is False.
        ''' </summary>
        Public Property Redraw As Boolean = True
        Public Property MRowColorPattern As Color()
        Public ReadOnly Property RowHeaders As New RowHeaders
        Public ReadOnly Property RowFooters As New RowFooters
        Public ReadOnly Property Shortcuts As New Shortcuts

        Public Sub New()
            mobjColumnHeaders = New MColumnHeaders(Me)
            mobjMRows = New MRows(Me)
            With mgrd
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .ReadOnly = True
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .RowHeadersWidth = 20
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
            End With
            Controls.Add(mgrd)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Shadows Function Focus() As Boolean
            Return mgrd.Focus()
        End Function

        Public Property Data As TemplateData
            Get
                Return mobjData
            End Get
            Set(ByVal value As TemplateData)
                mobjData = value
                Template = GrapeCity.Win.ElTabelle.Template.FromText(value.mstrText)
            End Set
        End Property

        ''' <summary>Setting it rebuilds the columns; the records stay, emptied.</summary>
        Public Property Template As Template
            Get
                Return mobjTemplate
            End Get
            Set(ByVal value As Template)
                Dim intCount = MRows.Count
                mobjTemplate = value
                mgrd.Rows.Clear()
                mgrd.Columns.Clear()
                For c = 0 To value.mlstCol.Count - 1
                    mgrd.Columns.Add(New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable})
                Next
                subHeaders()
                FreezeColumns = mintFreezeColumns
                MaxMRows = intCount
            End Set
        End Property

        Public ReadOnly Property ColumnHeaders As MColumnHeaders
            Get
                Return mobjColumnHeaders
            End Get
        End Property

        Public ReadOnly Property MRows As MRows
            Get
                Return mobjMRows
            End Get
        End Property

        Public Property MaxMRows As Integer
            Get
                Return MRows.Count
            End Get
            Set(ByVal value As Integer)
                Do While MRows.Count > value
                    For r = 1 To mobjTemplate.mintRows
                        mgrd.Rows.RemoveAt(mgrd.Rows.Count - 1)
                    Next
                Loop
                Do While MRows.Count < value And mgrd.Columns.Count > 0
                    subAddMRow()
                Loop
            End Set
        End Property

        Public Property FreezeColumns As Integer
            Get
                Return mintFreezeColumns
            End Get
            Set(ByVal value As Integer)
                mintFreezeColumns = value
                For c = 0 To mgrd.Columns.Count - 1
                    mgrd.Columns(c).Frozen = c < value
                Next
            End Set
        End Property

        Public Property ScrollBars As ScrollBars
            Get
                Return mgrd.ScrollBars
            End Get
            Set(ByVal value As ScrollBars)
                mgrd.ScrollBars = value
            End Set
        End Property

        Public ReadOnly Property ActiveMRowIndex As Integer
            Get
                If mgrd.CurrentCell Is Nothing Then Return -1
                Return mgrd.CurrentCell.RowIndex \ mobjTemplate.mintRows
            End Get
        End Property

        ''' <summary>The cell of a record by key; writing to record MRows.Count appends one while AllowUserToAddMRows.</summary>
        Default Public ReadOnly Property Item(ByVal intMRow As Integer, ByVal strKey As String) As Cell
            Get
                Dim pnt = mobjTemplate.fncFind(strKey)
                If pnt.X < 0 Then Throw New ArgumentException("no cell has the key " & strKey)
                If intMRow = MRows.Count AndAlso AllowUserToAddMRows Then subAddMRow()
                Dim cel = mgrd.Rows(intMRow * mobjTemplate.mintRows + pnt.Y).Cells(pnt.X)
                Return New Cell(cel, mobjTemplate.mlstCol(pnt.X).Cells(pnt.Y))
            End Get
        End Property

        Public Sub Clear()
            mgrd.Rows.Clear()
        End Sub

        ''' <summary>Makes the cell current and raises CellClick, as a mouse click does.</summary>
        Public Sub PerformCellClick(ByVal intMRow As Integer, ByVal intColumn As Integer)
            mgrd.CurrentCell = mgrd.Rows(intMRow * mobjTemplate.mintRows).Cells(intColumn)
            RaiseEvent CellClick(Me, New MClickEventArgs(intMRow, intColumn))
        End Sub

        Private Sub mgrd_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles mgrd.CellClick
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                RaiseEvent CellClick(Me, New MClickEventArgs(e.RowIndex \ mobjTemplate.mintRows, e.ColumnIndex))
            End If
        End Sub

        Private Sub subAddMRow()
            Dim intMRow = MRows.Count
            For r = 0 To mobjTemplate.mintRows - 1
                Dim row = mgrd.Rows(mgrd.Rows.Add())
                If MRowColorPattern IsNot Nothing AndAlso MRowColorPattern.Length > 0 Then
                    row.DefaultCellStyle.BackColor = MRowColorPattern(intMRow Mod MRowColorPattern.Length)
                End If
                For c = 0 To mgrd.Columns.Count - 1
                    Dim objT = mobjTemplate.mlstCol(c).Cells(r)
                    With row.Cells(c).Style
                        .ForeColor = If(objT.Enabled, objT.ForeColor, objT.DisabledForeColor)
                        .Alignment = fncAlign(objT.AlignHorizontal)
                    End With
                Next
            Next
        End Sub

        ''' <summary>Column widths, header texts and header styles from the template.</summary>
        Friend Sub subHeaders()
            Dim intHeight = mobjTemplate.mlstHeight.Where(Function(h) h > 0).Sum
            mgrd.ColumnHeadersVisible = intHeight > 0
            If intHeight > 0 Then mgrd.ColumnHeadersHeight = intHeight
            mgrd.AllowUserToResizeColumns = ColumnHeaders.AllowResize <> DirectionMode.None
            For c = 0 To mgrd.Columns.Count - 1
                Dim objCol = mobjTemplate.mlstCol(c)
                Dim col = mgrd.Columns(c)
                col.Visible = objCol.Width > 0
                If objCol.Width > 0 Then col.Width = Math.Max(objCol.Width, col.MinimumWidth)
                col.HeaderText = mobjTemplate.fncHeaderText(c)
                Dim intRow = mobjTemplate.mlstHeight.FindIndex(Function(h) h > 0)
                If intRow >= 0 Then
                    Dim objH = objCol.Headers(intRow)
                    With col.HeaderCell.Style
                        .BackColor = objH.BackColor
                        .ForeColor = objH.ForeColor
                        .Font = objH.Font
                        .Alignment = fncAlign(objH.AlignHorizontal)
                    End With
                End If
            Next
        End Sub

        Private Shared Function fncAlign(ByVal intAlign As AlignHorizontal) As DataGridViewContentAlignment
            Select Case intAlign
                Case AlignHorizontal.Left : Return DataGridViewContentAlignment.MiddleLeft
                Case AlignHorizontal.Center : Return DataGridViewContentAlignment.MiddleCenter
                Case AlignHorizontal.Right : Return DataGridViewContentAlignment.MiddleRight
            End Select
            Return DataGridViewContentAlignment.NotSet
        End Function
    End Class

    ''' <summary>One cell of one record.</summary>
    Public Class Cell
        Private mcel As DataGridViewCell
        Private mobjT As TemplateCell

        Friend Sub New(ByVal cel As DataGridViewCell, ByVal objT As TemplateCell)
            mcel = cel
            mobjT = objT
        End Sub

        Public Property Value As Object
            Get
                Return mcel.Value
            End Get
            Set(ByVal value As Object)
                mcel.Value = value
                If value IsNot Nothing AndAlso Type.GetTypeCode(value.GetType) >= TypeCode.SByte AndAlso Type.GetTypeCode(value.GetType) <= TypeCode.Decimal Then
                    mcel.Style.Format = "#,##0.##"
                    If mobjT.AlignHorizontal = AlignHorizontal.NotSet Then mcel.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
            End Set
        End Property

        ''' <summary>Transparent lets the record's colour show.</summary>
        Public Property BackColor As Color
            Get
                Return mcel.Style.BackColor
            End Get
            Set(ByVal value As Color)
                mcel.Style.BackColor = If(value.A = 0, Color.Empty, value)
            End Set
        End Property
    End Class

    Public Class MRows
        Private mobjSheet As MultiRowSheet

        Friend Sub New(ByVal objSheet As MultiRowSheet)
            mobjSheet = objSheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mobjSheet.mgrd.Rows.Count \ mobjSheet.Template.mintRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intMRow As Integer) As MRow
            Get
                Return New MRow(mobjSheet, intMRow)
            End Get
        End Property
    End Class

    Public Class MRow
        Private mobjSheet As MultiRowSheet
        Private mintMRow As Integer

        Friend Sub New(ByVal objSheet As MultiRowSheet, ByVal intMRow As Integer)
            mobjSheet = objSheet
            mintMRow = intMRow
        End Sub

        Public Property BackColor As Color
            Get
                Return mobjSheet.mgrd.Rows(mintMRow * mobjSheet.Template.mintRows).DefaultCellStyle.BackColor
            End Get
            Set(ByVal value As Color)
                For r = 0 To mobjSheet.Template.mintRows - 1
                    mobjSheet.mgrd.Rows(mintMRow * mobjSheet.Template.mintRows + r).DefaultCellStyle.BackColor = value
                Next
            End Set
        End Property
    End Class

    ''' <summary>The sheet's column headers: they read and write the current template's.</summary>
    Public Class MColumnHeaders
        Private mobjSheet As MultiRowSheet
        Private mintAllowResize As DirectionMode = DirectionMode.Horizontal

        Friend Sub New(ByVal objSheet As MultiRowSheet)
            mobjSheet = objSheet
        End Sub

        Public Property Highlight As Boolean = True

        Public Property AllowResize As DirectionMode
            Get
                Return mintAllowResize
            End Get
            Set(ByVal value As DirectionMode)
                mintAllowResize = value
                mobjSheet.subHeaders()
            End Set
        End Property

        Public Sub SetColumnWidth(ByVal intCol As Integer, ByVal intWidth As Integer)
            mobjSheet.Template.ColumnHeaders.SetColumnWidth(intCol, intWidth)
            mobjSheet.subHeaders()
        End Sub

        Default Public ReadOnly Property Item(ByVal intCol As Integer, ByVal intRow As Integer) As MHeaderCell
            Get
                Return New MHeaderCell(mobjSheet, intCol, intRow)
            End Get
        End Property
    End Class

    Public Class MHeaderCell
        Private mobjSheet As MultiRowSheet
        Private mintCol, mintRow As Integer

        Friend Sub New(ByVal objSheet As MultiRowSheet, ByVal intCol As Integer, ByVal intRow As Integer)
            mobjSheet = objSheet
            mintCol = intCol
            mintRow = intRow
        End Sub

        Public Property Value As Object
            Get
                Return mobjSheet.Template.ColumnHeaders(mintCol, mintRow).Caption
            End Get
            Set(ByVal value As Object)
                If mintCol >= mobjSheet.Template.ColumnHeaders.MaxColumns Then Exit Property
                mobjSheet.Template.ColumnHeaders(mintCol, mintRow).Caption = CStr(value)
                mobjSheet.subHeaders()
            End Set
        End Property
    End Class

    Public Class RowHeaders
        Public Property MaxMHeaders As Integer
        Public Property AllowResize As DirectionMode
    End Class

    Public Class RowFooters
        Public Property MaxMFooters As Integer
    End Class

    ''' <summary>Key actions are kept; the DataGridView moves on Enter by itself.</summary>
    Public Class Shortcuts
        Inherits Dictionary(Of Keys, MKeyAction())

        ''' <summary>Adding a key again replaces its actions.</summary>
        Public Shadows Sub Add(ByVal key As Keys, ByVal aryAction() As MKeyAction)
            Me(key) = aryAction
        End Sub
    End Class

    Public Class MClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Position As MPosition

        Friend Sub New(ByVal intMRow As Integer, ByVal intColumn As Integer)
            Position = New MPosition With {.MRow = intMRow, .Column = intColumn}
        End Sub
    End Class

    Public Class MPosition
        Public Property MRow As Integer
        Public Property Column As Integer
    End Class

    Public Class GridLine
        Public Shared ReadOnly Empty As New GridLine
    End Class

    Public Enum MKeyAction
        NextCell
        EnterCell
    End Enum

    Public Enum DirectionMode
        None
        Horizontal
        Vertical
        Both
    End Enum

    Public Enum SelectableArea
        None
        Empty
        Areas
    End Enum

End Namespace
