<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMM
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMM))
        Me.lstTTL = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMLK = New System.Windows.Forms.TextBox()
        Me.btnMLK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdo通常 = New System.Windows.Forms.RadioButton()
        Me.rdoループ = New System.Windows.Forms.RadioButton()
        Me.rdo排他 = New System.Windows.Forms.RadioButton()
        Me.lblサイズ = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnMLK保存 = New System.Windows.Forms.Button()
        Me.btnMID保存 = New System.Windows.Forms.Button()
        Me.btnクリア = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkループチェック = New System.Windows.Forms.CheckBox()
        Me.chkソート = New System.Windows.Forms.CheckBox()
        Me.chk超過 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstTTL
        '
        Me.lstTTL.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstTTL.AllowDrop = True
        Me.lstTTL.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.lstTTL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstTTL.FullRowSelect = True
        Me.lstTTL.HideSelection = False
        Me.lstTTL.LabelEdit = True
        Me.lstTTL.Location = New System.Drawing.Point(6, 18)
        Me.lstTTL.MultiSelect = False
        Me.lstTTL.Name = "lstTTL"
        Me.lstTTL.Size = New System.Drawing.Size(301, 381)
        Me.lstTTL.Sorting = System.Windows.Forms.SortOrder.None
        Me.lstTTL.TabIndex = 4
        Me.lstTTL.UseCompatibleStateImageBehavior = False
        Me.lstTTL.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ソート"
        Me.ColumnHeader1.Width = 0
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "番号"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 39
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "状態"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 54
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "ファイル名"
        Me.ColumnHeader4.Width = 196
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "パス"
        Me.ColumnHeader5.Width = 281
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "MIDI位置"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 70
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "MIDIサイズ"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 80
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "MIDI新位置"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 80
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "MLK"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "MLKファイル名"
        '
        'txtMLK
        '
        Me.txtMLK.AllowDrop = True
        Me.txtMLK.Location = New System.Drawing.Point(12, 24)
        Me.txtMLK.Name = "txtMLK"
        Me.txtMLK.Size = New System.Drawing.Size(538, 19)
        Me.txtMLK.TabIndex = 7
        '
        'btnMLK
        '
        Me.btnMLK.Location = New System.Drawing.Point(556, 24)
        Me.btnMLK.Name = "btnMLK"
        Me.btnMLK.Size = New System.Drawing.Size(21, 19)
        Me.btnMLK.TabIndex = 8
        Me.btnMLK.Tag = ""
        Me.btnMLK.Text = "..."
        Me.btnMLK.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdo通常)
        Me.GroupBox1.Controls.Add(Me.rdoループ)
        Me.GroupBox1.Controls.Add(Me.rdo排他)
        Me.GroupBox1.Controls.Add(Me.lblサイズ)
        Me.GroupBox1.Location = New System.Drawing.Point(331, 49)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(246, 311)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "MIDIデータ設定情報"
        '
        'rdo通常
        '
        Me.rdo通常.AutoSize = True
        Me.rdo通常.Checked = True
        Me.rdo通常.Location = New System.Drawing.Point(11, 18)
        Me.rdo通常.Name = "rdo通常"
        Me.rdo通常.Size = New System.Drawing.Size(47, 16)
        Me.rdo通常.TabIndex = 14
        Me.rdo通常.TabStop = True
        Me.rdo通常.Text = "通常"
        Me.rdo通常.UseVisualStyleBackColor = True
        '
        'rdoループ
        '
        Me.rdoループ.AutoSize = True
        Me.rdoループ.Location = New System.Drawing.Point(11, 40)
        Me.rdoループ.Name = "rdoループ"
        Me.rdoループ.Size = New System.Drawing.Size(76, 16)
        Me.rdoループ.TabIndex = 13
        Me.rdoループ.Text = "ループ再生"
        Me.rdoループ.UseVisualStyleBackColor = True
        '
        'rdo排他
        '
        Me.rdo排他.AutoSize = True
        Me.rdo排他.Location = New System.Drawing.Point(11, 62)
        Me.rdo排他.Name = "rdo排他"
        Me.rdo排他.Size = New System.Drawing.Size(71, 16)
        Me.rdo排他.TabIndex = 12
        Me.rdo排他.Text = "排他再生"
        Me.rdo排他.UseVisualStyleBackColor = True
        '
        'lblサイズ
        '
        Me.lblサイズ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblサイズ.Location = New System.Drawing.Point(11, 108)
        Me.lblサイズ.Name = "lblサイズ"
        Me.lblサイズ.Size = New System.Drawing.Size(103, 17)
        Me.lblサイズ.TabIndex = 11
        Me.lblサイズ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lstTTL)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 49)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(313, 405)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "MIDファイル・リンクリスト"
        '
        'btnMLK保存
        '
        Me.btnMLK保存.Location = New System.Drawing.Point(12, 460)
        Me.btnMLK保存.Name = "btnMLK保存"
        Me.btnMLK保存.Size = New System.Drawing.Size(107, 23)
        Me.btnMLK保存.TabIndex = 13
        Me.btnMLK保存.Text = "MLK保存"
        Me.btnMLK保存.UseVisualStyleBackColor = True
        '
        'btnMID保存
        '
        Me.btnMID保存.Location = New System.Drawing.Point(125, 460)
        Me.btnMID保存.Name = "btnMID保存"
        Me.btnMID保存.Size = New System.Drawing.Size(107, 23)
        Me.btnMID保存.TabIndex = 14
        Me.btnMID保存.Text = "一括MIDI保存"
        Me.btnMID保存.UseVisualStyleBackColor = True
        '
        'btnクリア
        '
        Me.btnクリア.Location = New System.Drawing.Point(470, 460)
        Me.btnクリア.Name = "btnクリア"
        Me.btnクリア.Size = New System.Drawing.Size(107, 23)
        Me.btnクリア.TabIndex = 15
        Me.btnクリア.Text = "クリア"
        Me.btnクリア.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chk超過)
        Me.GroupBox4.Controls.Add(Me.chkループチェック)
        Me.GroupBox4.Controls.Add(Me.chkソート)
        Me.GroupBox4.Location = New System.Drawing.Point(331, 366)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(246, 88)
        Me.GroupBox4.TabIndex = 16
        Me.GroupBox4.TabStop = False
        '
        'chkループチェック
        '
        Me.chkループチェック.AutoSize = True
        Me.chkループチェック.Checked = True
        Me.chkループチェック.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkループチェック.Location = New System.Drawing.Point(9, 40)
        Me.chkループチェック.Name = "chkループチェック"
        Me.chkループチェック.Size = New System.Drawing.Size(204, 16)
        Me.chkループチェック.TabIndex = 19
        Me.chkループチェック.Text = "ドロップしたMIDIファイルをループ再生に"
        Me.chkループチェック.UseVisualStyleBackColor = True
        '
        'chkソート
        '
        Me.chkソート.AutoSize = True
        Me.chkソート.Checked = True
        Me.chkソート.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkソート.Location = New System.Drawing.Point(9, 18)
        Me.chkソート.Name = "chkソート"
        Me.chkソート.Size = New System.Drawing.Size(214, 16)
        Me.chkソート.TabIndex = 18
        Me.chkソート.Text = "ドロップしたMIDIファイルを名前順にソート"
        Me.chkソート.UseVisualStyleBackColor = True
        '
        'chk超過
        '
        Me.chk超過.AutoSize = True
        Me.chk超過.Location = New System.Drawing.Point(9, 62)
        Me.chk超過.Name = "chk超過"
        Me.chk超過.Size = New System.Drawing.Size(189, 16)
        Me.chk超過.TabIndex = 20
        Me.chk超過.Text = "サイズ超過分をMIDIデータに含める"
        Me.chk超過.UseVisualStyleBackColor = True
        '
        'frmMM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 495)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btnクリア)
        Me.Controls.Add(Me.btnMID保存)
        Me.Controls.Add(Me.btnMLK保存)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnMLK)
        Me.Controls.Add(Me.txtMLK)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMM"
        Me.Text = "MID2MLK2"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstTTL As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMLK As System.Windows.Forms.TextBox
    Friend WithEvents btnMLK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnMLK保存 As System.Windows.Forms.Button
    Friend WithEvents btnMID保存 As System.Windows.Forms.Button
    Friend WithEvents btnクリア As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkソート As System.Windows.Forms.CheckBox
    Friend WithEvents chkループチェック As System.Windows.Forms.CheckBox
    Friend WithEvents lblサイズ As System.Windows.Forms.Label
    Friend WithEvents rdo通常 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoループ As System.Windows.Forms.RadioButton
    Friend WithEvents rdo排他 As System.Windows.Forms.RadioButton
    Friend WithEvents chk超過 As System.Windows.Forms.CheckBox
End Class
