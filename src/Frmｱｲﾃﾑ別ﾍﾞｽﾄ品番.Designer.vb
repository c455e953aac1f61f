<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番))
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.mrs明細 = New GrapeCity.Win.ElTabelle.MultiRowSheet
        CType(Me.mrs明細, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabIndex = 1
        Me.CntHP.TabStop = False
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabIndex = 2
        Me.CntFP.TabStop = False
        '
        'mrs明細
        '
        Me.mrs明細.ColumnHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.None
        Me.mrs明細.Data = CType(resources.GetObject("mrs明細.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs明細.Location = New System.Drawing.Point(0, 100)
        Me.mrs明細.MaxMRows = 1
        Me.mrs明細.MRowColorPattern = New System.Drawing.Color() {System.Drawing.SystemColors.Window, System.Drawing.Color.LightCyan}
        Me.mrs明細.Name = "mrs明細"
        Me.mrs明細.RowFooters.MaxMFooters = 1
        Me.mrs明細.RowHeaders.MaxMHeaders = 1
        Me.mrs明細.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.mrs明細.SelectableArea = GrapeCity.Win.ElTabelle.SelectableArea.None
        Me.mrs明細.Size = New System.Drawing.Size(1016, 512)
        Me.mrs明細.TabIndex = 18
        Me.mrs明細.Text = "MultiRowSheet1"
        '
        'Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.mrs明細)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frmｱｲﾃﾑ別ﾍﾞｽﾄ品番"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5104B SKUフォロー分析"
        CType(Me.mrs明細, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents mrs明細 As GrapeCity.Win.ElTabelle.MultiRowSheet
End Class
