<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm移動設定
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgv移動入力 = New System.Windows.Forms.DataGridView
        Me.pnlFoot = New System.Windows.Forms.Panel
        Me.cmd訂正 = New System.Windows.Forms.Button
        Me.lbl訂正 = New System.Windows.Forms.Label
        Me.cmdExec = New System.Windows.Forms.Button
        Me.lblExec = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblCancel = New System.Windows.Forms.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.lblExit = New System.Windows.Forms.Label
        Me.pnlHead = New System.Windows.Forms.Panel
        Me.lblSyohn = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblHinban = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.lblColor = New System.Windows.Forms.Label
        Me.lbl移動元店舗 = New System.Windows.Forms.Label
        Me.lblTITLE = New System.Windows.Forms.Label
        Me.lblOUT = New System.Windows.Forms.Label
        Me.lblIN = New System.Windows.Forms.Label
        Me.lblSA = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tenpo = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TENPONAME = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.URIAGE = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IdoOUT = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IdoIN = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ZAIKO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ZaikoE = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgv移動入力, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFoot.SuspendLayout()
        Me.pnlHead.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv移動入力
        '
        Me.dgv移動入力.AllowDrop = True
        Me.dgv移動入力.AllowUserToAddRows = False
        Me.dgv移動入力.AllowUserToDeleteRows = False
        Me.dgv移動入力.AllowUserToResizeColumns = False
        Me.dgv移動入力.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.LightCyan
        Me.dgv移動入力.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.RoyalBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Format = "#,##0"
        DataGridViewCellStyle2.NullValue = "0"
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.RoyalBlue
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv移動入力.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgv移動入力.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgv移動入力.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.tenpo, Me.TENPONAME, Me.URIAGE, Me.IdoOUT, Me.IdoIN, Me.ZAIKO, Me.ZaikoE})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgv移動入力.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgv移動入力.ImeMode = System.Windows.Forms.ImeMode.Close
        Me.dgv移動入力.Location = New System.Drawing.Point(4, 80)
        Me.dgv移動入力.Name = "dgv移動入力"
        Me.dgv移動入力.RowHeadersVisible = False
        Me.dgv移動入力.RowTemplate.DefaultCellStyle.Format = "N0"
        Me.dgv移動入力.RowTemplate.DefaultCellStyle.NullValue = "0"
        Me.dgv移動入力.RowTemplate.Height = 21
        Me.dgv移動入力.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgv移動入力.Size = New System.Drawing.Size(572, 548)
        Me.dgv移動入力.TabIndex = 7
        '
        'pnlFoot
        '
        Me.pnlFoot.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlFoot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFoot.Controls.Add(Me.cmd訂正)
        Me.pnlFoot.Controls.Add(Me.lbl訂正)
        Me.pnlFoot.Controls.Add(Me.cmdExec)
        Me.pnlFoot.Controls.Add(Me.lblExec)
        Me.pnlFoot.Controls.Add(Me.cmdCancel)
        Me.pnlFoot.Controls.Add(Me.lblCancel)
        Me.pnlFoot.Controls.Add(Me.cmdExit)
        Me.pnlFoot.Controls.Add(Me.lblExit)
        Me.pnlFoot.Location = New System.Drawing.Point(0, 652)
        Me.pnlFoot.Name = "pnlFoot"
        Me.pnlFoot.Size = New System.Drawing.Size(576, 60)
        Me.pnlFoot.TabIndex = 83
        '
        'cmd訂正
        '
        Me.cmd訂正.BackColor = System.Drawing.Color.NavajoWhite
        Me.cmd訂正.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmd訂正.ForeColor = System.Drawing.Color.DarkOrange
        Me.cmd訂正.Location = New System.Drawing.Point(244, 24)
        Me.cmd訂正.Name = "cmd訂正"
        Me.cmd訂正.Size = New System.Drawing.Size(84, 30)
        Me.cmd訂正.TabIndex = 11
        Me.cmd訂正.TabStop = False
        Me.cmd訂正.Tag = "1"
        Me.cmd訂正.Text = "直前訂正"
        Me.cmd訂正.UseVisualStyleBackColor = False
        Me.cmd訂正.Visible = False
        '
        'lbl訂正
        '
        Me.lbl訂正.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl訂正.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl訂正.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl訂正.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl訂正.Location = New System.Drawing.Point(244, 8)
        Me.lbl訂正.Name = "lbl訂正"
        Me.lbl訂正.Size = New System.Drawing.Size(84, 16)
        Me.lbl訂正.TabIndex = 12
        Me.lbl訂正.Text = "F5"
        Me.lbl訂正.Visible = False
        '
        'cmdExec
        '
        Me.cmdExec.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmdExec.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExec.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmdExec.Location = New System.Drawing.Point(488, 24)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(80, 30)
        Me.cmdExec.TabIndex = 9
        Me.cmdExec.TabStop = False
        Me.cmdExec.Tag = "1"
        Me.cmdExec.Text = "確定"
        Me.cmdExec.UseVisualStyleBackColor = False
        '
        'lblExec
        '
        Me.lblExec.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblExec.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblExec.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExec.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExec.Location = New System.Drawing.Point(488, 8)
        Me.lblExec.Name = "lblExec"
        Me.lblExec.Size = New System.Drawing.Size(78, 16)
        Me.lblExec.TabIndex = 10
        Me.lblExec.Text = "F12"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.LightPink
        Me.cmdCancel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.Color.Red
        Me.cmdCancel.Location = New System.Drawing.Point(92, 24)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 30)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.TabStop = False
        Me.cmdCancel.Tag = "1"
        Me.cmdCancel.Text = "リセット"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lblCancel
        '
        Me.lblCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCancel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCancel.Location = New System.Drawing.Point(92, 8)
        Me.lblCancel.Name = "lblCancel"
        Me.lblCancel.Size = New System.Drawing.Size(78, 16)
        Me.lblCancel.TabIndex = 8
        Me.lblCancel.Text = "F3"
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.LightCoral
        Me.cmdExit.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExit.ForeColor = System.Drawing.Color.Black
        Me.cmdExit.Location = New System.Drawing.Point(4, 24)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(80, 30)
        Me.cmdExit.TabIndex = 5
        Me.cmdExit.TabStop = False
        Me.cmdExit.Tag = "1"
        Me.cmdExit.Text = "戻る"
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'lblExit
        '
        Me.lblExit.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lblExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblExit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExit.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExit.Location = New System.Drawing.Point(4, 8)
        Me.lblExit.Name = "lblExit"
        Me.lblExit.Size = New System.Drawing.Size(78, 16)
        Me.lblExit.TabIndex = 6
        Me.lblExit.Text = "F1"
        '
        'pnlHead
        '
        Me.pnlHead.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlHead.Controls.Add(Me.lblSyohn)
        Me.pnlHead.Controls.Add(Me.Label2)
        Me.pnlHead.Controls.Add(Me.lblHinban)
        Me.pnlHead.Controls.Add(Me.lblSize)
        Me.pnlHead.Controls.Add(Me.lblColor)
        Me.pnlHead.Controls.Add(Me.lbl移動元店舗)
        Me.pnlHead.Location = New System.Drawing.Point(4, 28)
        Me.pnlHead.Name = "pnlHead"
        Me.pnlHead.Size = New System.Drawing.Size(524, 52)
        Me.pnlHead.TabIndex = 95
        '
        'lblSyohn
        '
        Me.lblSyohn.BackColor = System.Drawing.Color.PaleGreen
        Me.lblSyohn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyohn.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyohn.ForeColor = System.Drawing.Color.Black
        Me.lblSyohn.Location = New System.Drawing.Point(96, 24)
        Me.lblSyohn.Name = "lblSyohn"
        Me.lblSyohn.Size = New System.Drawing.Size(208, 22)
        Me.lblSyohn.TabIndex = 11
        Me.lblSyohn.Text = "カラー"
        Me.lblSyohn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 22)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "商品："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHinban
        '
        Me.lblHinban.BackColor = System.Drawing.Color.PaleGreen
        Me.lblHinban.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHinban.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinban.ForeColor = System.Drawing.Color.Black
        Me.lblHinban.Location = New System.Drawing.Point(96, 0)
        Me.lblHinban.Name = "lblHinban"
        Me.lblHinban.Size = New System.Drawing.Size(208, 22)
        Me.lblHinban.TabIndex = 9
        Me.lblHinban.Text = "カラー"
        Me.lblHinban.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSize
        '
        Me.lblSize.BackColor = System.Drawing.Color.PaleGreen
        Me.lblSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSize.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSize.ForeColor = System.Drawing.Color.Black
        Me.lblSize.Location = New System.Drawing.Point(308, 24)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(208, 22)
        Me.lblSize.TabIndex = 8
        Me.lblSize.Text = "サイズ"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.PaleGreen
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblColor.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblColor.ForeColor = System.Drawing.Color.Black
        Me.lblColor.Location = New System.Drawing.Point(308, 0)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(208, 22)
        Me.lblColor.TabIndex = 7
        Me.lblColor.Text = "カラー"
        Me.lblColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl移動元店舗
        '
        Me.lbl移動元店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl移動元店舗.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl移動元店舗.Location = New System.Drawing.Point(3, 0)
        Me.lbl移動元店舗.Name = "lbl移動元店舗"
        Me.lbl移動元店舗.Size = New System.Drawing.Size(92, 22)
        Me.lbl移動元店舗.TabIndex = 0
        Me.lbl移動元店舗.Text = "品番："
        Me.lbl移動元店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTITLE
        '
        Me.lblTITLE.BackColor = System.Drawing.Color.Blue
        Me.lblTITLE.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 15.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTITLE.ForeColor = System.Drawing.Color.FloralWhite
        Me.lblTITLE.Location = New System.Drawing.Point(0, 0)
        Me.lblTITLE.Name = "lblTITLE"
        Me.lblTITLE.Size = New System.Drawing.Size(576, 28)
        Me.lblTITLE.TabIndex = 96
        Me.lblTITLE.Text = "移動設定"
        Me.lblTITLE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOUT
        '
        Me.lblOUT.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblOUT.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOUT.ForeColor = System.Drawing.Color.Red
        Me.lblOUT.Location = New System.Drawing.Point(316, 632)
        Me.lblOUT.Name = "lblOUT"
        Me.lblOUT.Size = New System.Drawing.Size(56, 20)
        Me.lblOUT.TabIndex = 97
        Me.lblOUT.Text = "Label1"
        Me.lblOUT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblIN
        '
        Me.lblIN.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblIN.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblIN.ForeColor = System.Drawing.Color.Black
        Me.lblIN.Location = New System.Drawing.Point(376, 632)
        Me.lblIN.Name = "lblIN"
        Me.lblIN.Size = New System.Drawing.Size(56, 20)
        Me.lblIN.TabIndex = 98
        Me.lblIN.Text = "Label1"
        Me.lblIN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSA
        '
        Me.lblSA.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblSA.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSA.ForeColor = System.Drawing.Color.Black
        Me.lblSA.Location = New System.Drawing.Point(500, 632)
        Me.lblSA.Name = "lblSA"
        Me.lblSA.Size = New System.Drawing.Size(52, 20)
        Me.lblSA.TabIndex = 99
        Me.lblSA.Text = "Label3"
        Me.lblSA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(440, 632)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 20)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "差分"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tenpo
        '
        Me.tenpo.DataPropertyName = "TENPO"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "0"
        Me.tenpo.DefaultCellStyle = DataGridViewCellStyle4
        Me.tenpo.HeaderText = "店舗"
        Me.tenpo.Name = "tenpo"
        Me.tenpo.ReadOnly = True
        Me.tenpo.Width = 50
        '
        'TENPONAME
        '
        Me.TENPONAME.DataPropertyName = "TNAME"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TENPONAME.DefaultCellStyle = DataGridViewCellStyle8
        Me.TENPONAME.HeaderText = "店舗名"
        Me.TENPONAME.Name = "TENPONAME"
        Me.TENPONAME.ReadOnly = True
        Me.TENPONAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TENPONAME.Width = 200
        '
        'URIAGE
        '
        Me.URIAGE.DataPropertyName = "URIAGE"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle3.Format = "#,##0"
        Me.URIAGE.DefaultCellStyle = DataGridViewCellStyle3
        Me.URIAGE.HeaderText = "売上"
        Me.URIAGE.Name = "URIAGE"
        Me.URIAGE.ReadOnly = True
        Me.URIAGE.Width = 60
        '
        'IdoOUT
        '
        Me.IdoOUT.DataPropertyName = "OUT"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.Format = "#,##0"
        DataGridViewCellStyle6.NullValue = "0"
        Me.IdoOUT.DefaultCellStyle = DataGridViewCellStyle6
        Me.IdoOUT.HeaderText = "移動出"
        Me.IdoOUT.Name = "IdoOUT"
        Me.IdoOUT.Width = 60
        '
        'IdoIN
        '
        Me.IdoIN.DataPropertyName = "IN"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.Format = "#,##0"
        DataGridViewCellStyle7.NullValue = "0"
        Me.IdoIN.DefaultCellStyle = DataGridViewCellStyle7
        Me.IdoIN.HeaderText = "移動入"
        Me.IdoIN.Name = "IdoIN"
        Me.IdoIN.Width = 60
        '
        'ZAIKO
        '
        Me.ZAIKO.DataPropertyName = "ZAIKO"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle9.Format = "#,##0"
        Me.ZAIKO.DefaultCellStyle = DataGridViewCellStyle9
        Me.ZAIKO.HeaderText = "前在庫"
        Me.ZAIKO.Name = "ZAIKO"
        Me.ZAIKO.ReadOnly = True
        Me.ZAIKO.Width = 60
        '
        'ZaikoE
        '
        Me.ZaikoE.DataPropertyName = "END"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.Format = "#,##0"
        Me.ZaikoE.DefaultCellStyle = DataGridViewCellStyle10
        Me.ZaikoE.HeaderText = "後在庫"
        Me.ZaikoE.Name = "ZaikoE"
        Me.ZaikoE.ReadOnly = True
        Me.ZaikoE.Width = 60
        '
        'Frm移動設定
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(577, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblSA)
        Me.Controls.Add(Me.lblIN)
        Me.Controls.Add(Me.lblOUT)
        Me.Controls.Add(Me.lblTITLE)
        Me.Controls.Add(Me.pnlHead)
        Me.Controls.Add(Me.pnlFoot)
        Me.Controls.Add(Me.dgv移動入力)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm移動設定"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.dgv移動入力, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlHead.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgv移動入力 As System.Windows.Forms.DataGridView
    Friend WithEvents pnlFoot As System.Windows.Forms.Panel
    Friend WithEvents cmdExec As System.Windows.Forms.Button
    Friend WithEvents lblExec As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblCancel As System.Windows.Forms.Label
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblExit As System.Windows.Forms.Label
    Friend WithEvents pnlHead As System.Windows.Forms.Panel
    Friend WithEvents lbl移動元店舗 As System.Windows.Forms.Label
    Friend WithEvents lblTITLE As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents lblHinban As System.Windows.Forms.Label
    Friend WithEvents lblSyohn As System.Windows.Forms.Label
    Friend WithEvents lblOUT As System.Windows.Forms.Label
    Friend WithEvents lblIN As System.Windows.Forms.Label
    Friend WithEvents lblSA As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmd訂正 As System.Windows.Forms.Button
    Friend WithEvents lbl訂正 As System.Windows.Forms.Label
    Friend WithEvents tenpo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TENPONAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents URIAGE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdoOUT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdoIN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ZAIKO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ZaikoE As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
