<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckSet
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
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckSet))
        Me.chkTtl = New System.Windows.Forms.CheckBox()
        Me.chkBod = New System.Windows.Forms.CheckBox()
        Me.rdoTNo = New System.Windows.Forms.RadioButton()
        Me.rdoTSt = New System.Windows.Forms.RadioButton()
        Me.rdoBSt = New System.Windows.Forms.RadioButton()
        Me.rdoBNo = New System.Windows.Forms.RadioButton()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.chkTXx = New System.Windows.Forms.CheckBox()
        Me.txtTSt = New System.Windows.Forms.TextBox()
        Me.txtTNo = New System.Windows.Forms.TextBox()
        Me.pnlBot = New System.Windows.Forms.Panel()
        Me.chkBXx = New System.Windows.Forms.CheckBox()
        Me.txtBSt = New System.Windows.Forms.TextBox()
        Me.txtBNo = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkHtm = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnText = New System.Windows.Forms.Button()
        Me.pnlTop.SuspendLayout()
        Me.pnlBot.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkTtl
        '
        Me.chkTtl.AutoSize = True
        Me.chkTtl.Location = New System.Drawing.Point(12, 34)
        Me.chkTtl.Name = "chkTtl"
        Me.chkTtl.Size = New System.Drawing.Size(192, 16)
        Me.chkTtl.TabIndex = 1
        Me.chkTtl.Text = "タイトルの変更をチェックする"
        Me.chkTtl.UseVisualStyleBackColor = True
        '
        'chkBod
        '
        Me.chkBod.AutoSize = True
        Me.chkBod.Location = New System.Drawing.Point(12, 56)
        Me.chkBod.Name = "chkBod"
        Me.chkBod.Size = New System.Drawing.Size(240, 16)
        Me.chkBod.TabIndex = 2
        Me.chkBod.Text = "本文(タグ含まず)の変更をチェックする"
        Me.chkBod.UseVisualStyleBackColor = True
        '
        'rdoTNo
        '
        Me.rdoTNo.AutoSize = True
        Me.rdoTNo.Location = New System.Drawing.Point(3, 3)
        Me.rdoTNo.Name = "rdoTNo"
        Me.rdoTNo.Size = New System.Drawing.Size(167, 16)
        Me.rdoTNo.TabIndex = 0
        Me.rdoTNo.TabStop = True
        Me.rdoTNo.Text = "本文範囲(本文開始行番号)"
        Me.rdoTNo.UseVisualStyleBackColor = True
        '
        'rdoTSt
        '
        Me.rdoTSt.AutoSize = True
        Me.rdoTSt.Location = New System.Drawing.Point(3, 25)
        Me.rdoTSt.Name = "rdoTSt"
        Me.rdoTSt.Size = New System.Drawing.Size(167, 16)
        Me.rdoTSt.TabIndex = 2
        Me.rdoTSt.TabStop = True
        Me.rdoTSt.Text = "本文範囲(本文開始文字列)"
        Me.rdoTSt.UseVisualStyleBackColor = True
        '
        'rdoBSt
        '
        Me.rdoBSt.AutoSize = True
        Me.rdoBSt.Location = New System.Drawing.Point(3, 25)
        Me.rdoBSt.Name = "rdoBSt"
        Me.rdoBSt.Size = New System.Drawing.Size(167, 16)
        Me.rdoBSt.TabIndex = 2
        Me.rdoBSt.TabStop = True
        Me.rdoBSt.Text = "本文範囲(本文終了文字列)"
        Me.rdoBSt.UseVisualStyleBackColor = True
        '
        'rdoBNo
        '
        Me.rdoBNo.AutoSize = True
        Me.rdoBNo.Location = New System.Drawing.Point(3, 3)
        Me.rdoBNo.Name = "rdoBNo"
        Me.rdoBNo.Size = New System.Drawing.Size(167, 16)
        Me.rdoBNo.TabIndex = 0
        Me.rdoBNo.TabStop = True
        Me.rdoBNo.Text = "本文範囲(本文終了行番号)"
        Me.rdoBNo.UseVisualStyleBackColor = True
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.chkTXx)
        Me.pnlTop.Controls.Add(Me.txtTSt)
        Me.pnlTop.Controls.Add(Me.txtTNo)
        Me.pnlTop.Controls.Add(Me.rdoTNo)
        Me.pnlTop.Controls.Add(Me.rdoTSt)
        Me.pnlTop.Location = New System.Drawing.Point(23, 78)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(534, 62)
        Me.pnlTop.TabIndex = 3
        '
        'chkTXx
        '
        Me.chkTXx.AutoSize = True
        Me.chkTXx.Location = New System.Drawing.Point(176, 45)
        Me.chkTXx.Name = "chkTXx"
        Me.chkTXx.Size = New System.Drawing.Size(252, 16)
        Me.chkTXx.TabIndex = 4
        Me.chkTXx.Text = "指定文字列の次の文字列以降を対象とする"
        Me.chkTXx.UseVisualStyleBackColor = True
        '
        'txtTSt
        '
        Me.txtTSt.Location = New System.Drawing.Point(176, 24)
        Me.txtTSt.Name = "txtTSt"
        Me.txtTSt.Size = New System.Drawing.Size(355, 19)
        Me.txtTSt.TabIndex = 3
        '
        'txtTNo
        '
        Me.txtTNo.Location = New System.Drawing.Point(176, 2)
        Me.txtTNo.Name = "txtTNo"
        Me.txtTNo.Size = New System.Drawing.Size(58, 19)
        Me.txtTNo.TabIndex = 1
        '
        'pnlBot
        '
        Me.pnlBot.Controls.Add(Me.chkBXx)
        Me.pnlBot.Controls.Add(Me.txtBSt)
        Me.pnlBot.Controls.Add(Me.txtBNo)
        Me.pnlBot.Controls.Add(Me.rdoBNo)
        Me.pnlBot.Controls.Add(Me.rdoBSt)
        Me.pnlBot.Location = New System.Drawing.Point(23, 146)
        Me.pnlBot.Name = "pnlBot"
        Me.pnlBot.Size = New System.Drawing.Size(534, 62)
        Me.pnlBot.TabIndex = 4
        '
        'chkBXx
        '
        Me.chkBXx.AutoSize = True
        Me.chkBXx.Location = New System.Drawing.Point(176, 45)
        Me.chkBXx.Name = "chkBXx"
        Me.chkBXx.Size = New System.Drawing.Size(252, 16)
        Me.chkBXx.TabIndex = 4
        Me.chkBXx.Text = "指定文字列の前の文字列以前を対象とする"
        Me.chkBXx.UseVisualStyleBackColor = True
        '
        'txtBSt
        '
        Me.txtBSt.Location = New System.Drawing.Point(176, 24)
        Me.txtBSt.Name = "txtBSt"
        Me.txtBSt.Size = New System.Drawing.Size(355, 19)
        Me.txtBSt.TabIndex = 3
        '
        'txtBNo
        '
        Me.txtBNo.Location = New System.Drawing.Point(176, 2)
        Me.txtBNo.Name = "txtBNo"
        Me.txtBNo.Size = New System.Drawing.Size(58, 19)
        Me.txtBNo.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(451, 220)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(103, 21)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "設定"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'chkHtm
        '
        Me.chkHtm.AutoSize = True
        Me.chkHtm.Location = New System.Drawing.Point(12, 12)
        Me.chkHtm.Name = "chkHtm"
        Me.chkHtm.Size = New System.Drawing.Size(264, 16)
        Me.chkHtm.TabIndex = 0
        Me.chkHtm.Text = "HTML全体(タグを含む)の変更をチェックする"
        Me.chkHtm.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 214)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(293, 24)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "※行番号はテキスト表示(HTML除く)の行番号です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　テキスト表示で本文範囲(行番号)を確認出来ま" & _
        "す。"
        '
        'btnText
        '
        Me.btnText.Location = New System.Drawing.Point(342, 220)
        Me.btnText.Name = "btnText"
        Me.btnText.Size = New System.Drawing.Size(103, 21)
        Me.btnText.TabIndex = 5
        Me.btnText.Text = "テキスト表示"
        Me.btnText.UseVisualStyleBackColor = True
        '
        'frmCheckSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(569, 253)
        Me.Controls.Add(Me.btnText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkHtm)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.pnlBot)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.chkBod)
        Me.Controls.Add(Me.chkTtl)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlBot.ResumeLayout(False)
        Me.pnlBot.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkTtl As System.Windows.Forms.CheckBox
    Friend WithEvents chkBod As System.Windows.Forms.CheckBox
    Friend WithEvents rdoTNo As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTSt As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBSt As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBNo As System.Windows.Forms.RadioButton
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents chkTXx As System.Windows.Forms.CheckBox
    Friend WithEvents txtTSt As System.Windows.Forms.TextBox
    Friend WithEvents txtTNo As System.Windows.Forms.TextBox
    Friend WithEvents pnlBot As System.Windows.Forms.Panel
    Friend WithEvents chkBXx As System.Windows.Forms.CheckBox
    Friend WithEvents txtBSt As System.Windows.Forms.TextBox
    Friend WithEvents txtBNo As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkHtm As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnText As System.Windows.Forms.Button
End Class
