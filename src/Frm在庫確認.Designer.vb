<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm在庫確認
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm在庫確認))
    Me.CntFP = New cntFkeyPanel.cntFkeyPanel
    Me.CntHP = New cntHaedPanel.cntHeadPanel
    Me.mrs在庫 = New GrapeCity.Win.ElTabelle.MultiRowSheet
    CType(Me.mrs在庫, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'CntFP
    '
    Me.CntFP.Location = New System.Drawing.Point(0, 624)
    Me.CntFP.Name = "CntFP"
    Me.CntFP.Size = New System.Drawing.Size(1016, 100)
    Me.CntFP.TabIndex = 0
    '
    'CntHP
    '
    Me.CntHP.Location = New System.Drawing.Point(0, 0)
    Me.CntHP.Name = "CntHP"
    Me.CntHP.Size = New System.Drawing.Size(1014, 101)
    Me.CntHP.TabIndex = 2
    Me.CntHP.TabStop = False
    '
    'mrs在庫
    '
    Me.mrs在庫.ColumnHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.None
    Me.mrs在庫.ColumnHeaders.Highlight = False
    Me.mrs在庫.Data = CType(resources.GetObject("mrs在庫.Data"), GrapeCity.Win.ElTabelle.TemplateData)
    Me.mrs在庫.Location = New System.Drawing.Point(0, 100)
    Me.mrs在庫.MaxMRows = 1
    Me.mrs在庫.Name = "mrs在庫"
    Me.mrs在庫.RowFooters.MaxMFooters = 1
    Me.mrs在庫.RowHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.Both
    Me.mrs在庫.RowHeaders.MaxMHeaders = 1
    Me.mrs在庫.SelectableArea = GrapeCity.Win.ElTabelle.SelectableArea.Areas
    Me.mrs在庫.Size = New System.Drawing.Size(1012, 524)
    Me.mrs在庫.TabIndex = 39
    Me.mrs在庫.Text = "MultiRowSheet1"
    '
    'Frm在庫確認
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1013, 720)
    Me.ControlBox = False
    Me.Controls.Add(Me.mrs在庫)
    Me.Controls.Add(Me.CntHP)
    Me.Controls.Add(Me.CntFP)
    Me.KeyPreview = True
    Me.Name = "Frm在庫確認"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    CType(Me.mrs在庫, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
  Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
  Friend WithEvents mrs在庫 As GrapeCity.Win.ElTabelle.MultiRowSheet
End Class
