<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextDiff
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextDiff))
        Me.tmrInit = New System.Windows.Forms.Timer(Me.components)
        Me.chkDiffNomi = New System.Windows.Forms.CheckBox
        Me.stsBar = New System.Windows.Forms.StatusStrip
        Me.stsLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stsLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.stsProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.dgvCOMP = New System.Windows.Forms.DataGridView
        Me.clmUPD = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmOLD_NO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmOLD = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNEW = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmNEW_NO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.stsBar.SuspendLayout()
        CType(Me.dgvCOMP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrInit
        '
        Me.tmrInit.Interval = 500
        '
        'chkDiffNomi
        '
        Me.chkDiffNomi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDiffNomi.AutoSize = True
        Me.chkDiffNomi.Location = New System.Drawing.Point(714, 4)
        Me.chkDiffNomi.Name = "chkDiffNomi"
        Me.chkDiffNomi.Size = New System.Drawing.Size(96, 16)
        Me.chkDiffNomi.TabIndex = 0
        Me.chkDiffNomi.Text = "差分のみ表示"
        Me.chkDiffNomi.UseVisualStyleBackColor = True
        '
        'stsBar
        '
        Me.stsBar.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsLabel1, Me.stsLabel2, Me.stsProgress})
        Me.stsBar.Location = New System.Drawing.Point(0, 444)
        Me.stsBar.Name = "stsBar"
        Me.stsBar.Size = New System.Drawing.Size(817, 22)
        Me.stsBar.TabIndex = 15
        Me.stsBar.Text = "StatusStrip1"
        '
        'stsLabel1
        '
        Me.stsLabel1.AutoSize = False
        Me.stsLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.stsLabel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsLabel1.Name = "stsLabel1"
        Me.stsLabel1.Size = New System.Drawing.Size(400, 17)
        Me.stsLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'stsLabel2
        '
        Me.stsLabel2.AutoSize = False
        Me.stsLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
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
        'dgvCOMP
        '
        Me.dgvCOMP.AllowUserToAddRows = False
        Me.dgvCOMP.AllowUserToDeleteRows = False
        Me.dgvCOMP.AllowUserToResizeRows = False
        Me.dgvCOMP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCOMP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCOMP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmUPD, Me.clmOLD_NO, Me.clmOLD, Me.clmNEW, Me.clmNEW_NO})
        Me.dgvCOMP.Location = New System.Drawing.Point(12, 21)
        Me.dgvCOMP.Name = "dgvCOMP"
        Me.dgvCOMP.ReadOnly = True
        Me.dgvCOMP.RowHeadersVisible = False
        Me.dgvCOMP.RowTemplate.Height = 21
        Me.dgvCOMP.Size = New System.Drawing.Size(793, 420)
        Me.dgvCOMP.StandardTab = True
        Me.dgvCOMP.TabIndex = 1
        '
        'clmUPD
        '
        Me.clmUPD.HeaderText = "区分"
        Me.clmUPD.Name = "clmUPD"
        Me.clmUPD.ReadOnly = True
        Me.clmUPD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clmUPD.Width = 55
        '
        'clmOLD_NO
        '
        Me.clmOLD_NO.HeaderText = "No."
        Me.clmOLD_NO.Name = "clmOLD_NO"
        Me.clmOLD_NO.ReadOnly = True
        Me.clmOLD_NO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clmOLD_NO.Width = 45
        '
        'clmOLD
        '
        Me.clmOLD.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmOLD.HeaderText = "(旧側)ＷＥＢページ"
        Me.clmOLD.Name = "clmOLD"
        Me.clmOLD.ReadOnly = True
        Me.clmOLD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clmNEW
        '
        Me.clmNEW.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmNEW.HeaderText = "(新側)ＷＥＢページ"
        Me.clmNEW.Name = "clmNEW"
        Me.clmNEW.ReadOnly = True
        Me.clmNEW.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'clmNEW_NO
        '
        Me.clmNEW_NO.HeaderText = "No."
        Me.clmNEW_NO.Name = "clmNEW_NO"
        Me.clmNEW_NO.ReadOnly = True
        Me.clmNEW_NO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.clmNEW_NO.Width = 45
        '
        'frmTextDiff
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(817, 466)
        Me.Controls.Add(Me.dgvCOMP)
        Me.Controls.Add(Me.stsBar)
        Me.Controls.Add(Me.chkDiffNomi)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTextDiff"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.stsBar.ResumeLayout(False)
        Me.stsBar.PerformLayout()
        CType(Me.dgvCOMP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tmrInit As System.Windows.Forms.Timer
    Friend WithEvents chkDiffNomi As System.Windows.Forms.CheckBox
    Friend WithEvents stsBar As System.Windows.Forms.StatusStrip
    Friend WithEvents stsLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents dgvCOMP As System.Windows.Forms.DataGridView
    Friend WithEvents clmUPD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmOLD_NO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmOLD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmNEW As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmNEW_NO As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
