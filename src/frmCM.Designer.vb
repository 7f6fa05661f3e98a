<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCM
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle8 = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle11 = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvCM = New System.Windows.Forms.DataGridView
        Me.lblMessage = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.lbl01 = New System.Windows.Forms.Label
        Me.btn登録確定 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtCM1 = New NnsTextBox.NnsTextBox
        Me.lblComment1 = New System.Windows.Forms.Label
        Me.lblComment2 = New System.Windows.Forms.Label
        Me.txtCM2 = New NnsTextBox.NnsTextBox
        Me.CD = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NM = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgvCM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvCM
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        DataGridViewCellStyle9.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCM.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.dgvCM.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCM.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CD, Me.NM})
        Me.dgvCM.Location = New System.Drawing.Point(4, 40)
        Me.dgvCM.Name = "dgvCM"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCM.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvCM.RowHeadersVisible = False
        Me.dgvCM.RowTemplate.Height = 21
        Me.dgvCM.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvCM.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCM.Size = New System.Drawing.Size(332, 372)
        Me.dgvCM.TabIndex = 4
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(4, 420)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(332, 24)
        Me.lblMessage.TabIndex = 76
        Me.lblMessage.Text = " コメント１ と２  のコードを入力して下さい"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.LightCoral
        Me.btnExit.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.Black
        Me.btnExit.Location = New System.Drawing.Point(8, 464)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(80, 30)
        Me.btnExit.TabIndex = 3
        Me.btnExit.TabStop = False
        Me.btnExit.Tag = "1"
        Me.btnExit.Text = "戻る"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'lbl01
        '
        Me.lbl01.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.lbl01.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl01.Location = New System.Drawing.Point(8, 448)
        Me.lbl01.Name = "lbl01"
        Me.lbl01.Size = New System.Drawing.Size(78, 16)
        Me.lbl01.TabIndex = 78
        Me.lbl01.Text = "F1"
        '
        'btn登録確定
        '
        Me.btn登録確定.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn登録確定.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn登録確定.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btn登録確定.Location = New System.Drawing.Point(256, 464)
        Me.btn登録確定.Name = "btn登録確定"
        Me.btn登録確定.Size = New System.Drawing.Size(80, 30)
        Me.btn登録確定.TabIndex = 2
        Me.btn登録確定.TabStop = False
        Me.btn登録確定.Tag = "1"
        Me.btn登録確定.Text = "登録確定"
        Me.btn登録確定.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(256, 448)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 16)
        Me.Label2.TabIndex = 83
        Me.Label2.Text = "F12"
        '
        'txtCM1
        '
        Me.txtCM1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCM1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtCM1.Location = New System.Drawing.Point(104, 12)
        Me.txtCM1.MaxLength = 3
        Me.txtCM1.Name = "txtCM1"
        Me.txtCM1.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtCM1.NnsDecimal = 0
        Me.txtCM1.NnsDefault = "0"
        Me.txtCM1.NnsErrValue = False
        Me.txtCM1.NnsExitCheck = True
        Me.txtCM1.NnsFormat = ""
        Me.txtCM1.NnsMaxByte = 32767
        Me.txtCM1.NnsMaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtCM1.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCM1.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.IsNumber
        Me.txtCM1.NnsMsg = "入力の値が正しくありません"
        Me.txtCM1.NnsNextFocus = True
        Me.txtCM1.NnsOnlyChar = ""
        Me.txtCM1.NnsSelAll = True
        Me.txtCM1.Nnsﾏｲﾅｽ = False
        Me.txtCM1.Size = New System.Drawing.Size(40, 23)
        Me.txtCM1.TabIndex = 0
        Me.txtCM1.Tag = "4"
        Me.txtCM1.Text = "0"
        Me.txtCM1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblComment1
        '
        Me.lblComment1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblComment1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblComment1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblComment1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblComment1.Location = New System.Drawing.Point(24, 12)
        Me.lblComment1.Name = "lblComment1"
        Me.lblComment1.Size = New System.Drawing.Size(80, 22)
        Me.lblComment1.TabIndex = 85
        Me.lblComment1.Text = "コメント１："
        Me.lblComment1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblComment2
        '
        Me.lblComment2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblComment2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblComment2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblComment2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblComment2.Location = New System.Drawing.Point(200, 12)
        Me.lblComment2.Name = "lblComment2"
        Me.lblComment2.Size = New System.Drawing.Size(80, 22)
        Me.lblComment2.TabIndex = 87
        Me.lblComment2.Text = "コメント２："
        Me.lblComment2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCM2
        '
        Me.txtCM2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCM2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtCM2.Location = New System.Drawing.Point(280, 12)
        Me.txtCM2.MaxLength = 3
        Me.txtCM2.Name = "txtCM2"
        Me.txtCM2.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NumberOnly
        Me.txtCM2.NnsDecimal = 0
        Me.txtCM2.NnsDefault = "0"
        Me.txtCM2.NnsErrValue = False
        Me.txtCM2.NnsExitCheck = True
        Me.txtCM2.NnsFormat = ""
        Me.txtCM2.NnsMaxByte = 32767
        Me.txtCM2.NnsMaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtCM2.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtCM2.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.IsNumber
        Me.txtCM2.NnsMsg = "入力の値が正しくありません"
        Me.txtCM2.NnsNextFocus = True
        Me.txtCM2.NnsOnlyChar = ""
        Me.txtCM2.NnsSelAll = True
        Me.txtCM2.Nnsﾏｲﾅｽ = False
        Me.txtCM2.Size = New System.Drawing.Size(40, 23)
        Me.txtCM2.TabIndex = 1
        Me.txtCM2.Tag = "4"
        Me.txtCM2.Text = "0"
        Me.txtCM2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CD
        '
        Me.CD.DataPropertyName = "CD"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle8.NullValue = Nothing
        Me.CD.DefaultCellStyle = DataGridViewCellStyle8
        Me.CD.HeaderText = "コード"
        Me.CD.Name = "CD"
        Me.CD.Width = 80
        '
        'NM
        '
        Me.NM.DataPropertyName = "NM"
        DataGridViewCellStyle11.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle11.NullValue = Nothing
        Me.NM.DefaultCellStyle = DataGridViewCellStyle11
        Me.NM.HeaderText = "　コメント文"
        Me.NM.Name = "NM"
        Me.NM.Width = 250
        '
        'frmCM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(341, 498)
        Me.Controls.Add(Me.lblComment2)
        Me.Controls.Add(Me.txtCM2)
        Me.Controls.Add(Me.lblComment1)
        Me.Controls.Add(Me.txtCM1)
        Me.Controls.Add(Me.btn登録確定)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lbl01)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.dgvCM)
        Me.Location = New System.Drawing.Point(174, 12)
        Me.Name = "frmCM"
        Me.Text = "タグのコメント文の登録"
        CType(Me.dgvCM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvCM As System.Windows.Forms.DataGridView
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lbl01 As System.Windows.Forms.Label
    Friend WithEvents btn登録確定 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCM1 As NnsTextBox.NnsTextBox
    Friend WithEvents lblComment1 As System.Windows.Forms.Label
    Friend WithEvents lblComment2 As System.Windows.Forms.Label
    Friend WithEvents txtCM2 As NnsTextBox.NnsTextBox
    Friend WithEvents CD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NM As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
