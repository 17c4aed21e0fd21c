<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextDsp
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextDsp))
        Me.dgvTEXT = New System.Windows.Forms.DataGridView
        Me.clmNO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmTXT = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.stsBar = New System.Windows.Forms.StatusStrip
        Me.stsLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stsLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stsProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.tmrInit = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvTEXT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stsBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvTEXT
        '
        Me.dgvTEXT.AllowUserToAddRows = False
        Me.dgvTEXT.AllowUserToDeleteRows = False
        Me.dgvTEXT.AllowUserToResizeRows = False
        Me.dgvTEXT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTEXT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTEXT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmNO, Me.clmTXT})
        Me.dgvTEXT.Location = New System.Drawing.Point(12, 12)
        Me.dgvTEXT.Name = "dgvTEXT"
        Me.dgvTEXT.ReadOnly = True
        Me.dgvTEXT.RowHeadersVisible = False
        Me.dgvTEXT.RowTemplate.Height = 21
        Me.dgvTEXT.Size = New System.Drawing.Size(793, 429)
        Me.dgvTEXT.StandardTab = True
        Me.dgvTEXT.TabIndex = 0
        '
        'clmNO
        '
        Me.clmNO.HeaderText = "No."
        Me.clmNO.Name = "clmNO"
        Me.clmNO.ReadOnly = True
        Me.clmNO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clmNO.Width = 45
        '
        'clmTXT
        '
        Me.clmTXT.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmTXT.HeaderText = "ＷＥＢページ 表示テキスト"
        Me.clmTXT.Name = "clmTXT"
        Me.clmTXT.ReadOnly = True
        Me.clmTXT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'stsBar
        '
        Me.stsBar.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsLabel1, Me.stsLabel2, Me.stsProgress})
        Me.stsBar.Location = New System.Drawing.Point(0, 444)
        Me.stsBar.Name = "stsBar"
        Me.stsBar.Size = New System.Drawing.Size(817, 22)
        Me.stsBar.TabIndex = 16
        Me.stsBar.Text = "StatusStrip1"
        '
        'stsLabel1
        '
        Me.stsLabel1.AutoSize = False
        Me.stsLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLabel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsLabel1.Name = "stsLabel1"
        Me.stsLabel1.Size = New System.Drawing.Size(400, 17)
        Me.stsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'stsLabel2
        '
        Me.stsLabel2.AutoSize = False
        Me.stsLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.stsLabel2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsLabel2.Name = "stsLabel2"
        Me.stsLabel2.Size = New System.Drawing.Size(150, 17)
        '
        'stsProgress
        '
        Me.stsProgress.AutoSize = False
        Me.stsProgress.Name = "stsProgress"
        Me.stsProgress.Size = New System.Drawing.Size(50, 16)
        '
        'tmrInit
        '
        Me.tmrInit.Interval = 500
        '
        'frmTextDsp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(817, 466)
        Me.Controls.Add(Me.stsBar)
        Me.Controls.Add(Me.dgvTEXT)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTextDsp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmTextDsp"
        CType(Me.dgvTEXT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stsBar.ResumeLayout(False)
        Me.stsBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvTEXT As System.Windows.Forms.DataGridView
    Friend WithEvents stsBar As System.Windows.Forms.StatusStrip
    Friend WithEvents stsLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tmrInit As System.Windows.Forms.Timer
    Friend WithEvents clmNO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmTXT As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
