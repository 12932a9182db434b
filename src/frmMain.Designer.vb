<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.videoPanel = New System.Windows.Forms.PictureBox()
        Me.btnCap = New System.Windows.Forms.Button()
        Me.cmbExt = New System.Windows.Forms.ComboBox()
        Me.lblLog = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.rbtnPath1 = New System.Windows.Forms.RadioButton()
        Me.rbtnPath2 = New System.Windows.Forms.RadioButton()
        Me.btnPath2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.rbtnName2 = New System.Windows.Forms.RadioButton()
        Me.rbtnName1 = New System.Windows.Forms.RadioButton()
        CType(Me.videoPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'videoPanel
        '
        Me.videoPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.videoPanel.BackColor = System.Drawing.Color.Black
        Me.videoPanel.Location = New System.Drawing.Point(12, 12)
        Me.videoPanel.Name = "videoPanel"
        Me.videoPanel.Size = New System.Drawing.Size(640, 480)
        Me.videoPanel.TabIndex = 0
        Me.videoPanel.TabStop = False
        '
        'btnCap
        '
        Me.btnCap.BackColor = System.Drawing.Color.Silver
        Me.btnCap.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnCap.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnCap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCap.Font = New System.Drawing.Font("Meiryo UI", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCap.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCap.Location = New System.Drawing.Point(658, 12)
        Me.btnCap.Name = "btnCap"
        Me.btnCap.Size = New System.Drawing.Size(133, 162)
        Me.btnCap.TabIndex = 1
        Me.btnCap.Text = "撮"
        Me.btnCap.UseVisualStyleBackColor = False
        '
        'cmbExt
        '
        Me.cmbExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbExt.FormattingEnabled = True
        Me.cmbExt.Items.AddRange(New Object() {"びっとまっぷ(bmp)", "じぇいぺぐ(jpg)", "ぴんぐ(png)", "ぎふ(gif)"})
        Me.cmbExt.Location = New System.Drawing.Point(6, 26)
        Me.cmbExt.Name = "cmbExt"
        Me.cmbExt.Size = New System.Drawing.Size(115, 25)
        Me.cmbExt.TabIndex = 3
        '
        'lblLog
        '
        Me.lblLog.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLog.ForeColor = System.Drawing.Color.AliceBlue
        Me.lblLog.Location = New System.Drawing.Point(661, 177)
        Me.lblLog.Name = "lblLog"
        Me.lblLog.Size = New System.Drawing.Size(130, 22)
        Me.lblLog.TabIndex = 4
        Me.lblLog.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.rbtnName2)
        Me.GroupBox1.Controls.Add(Me.rbtnName1)
        Me.GroupBox1.Controls.Add(Me.cmbExt)
        Me.GroupBox1.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.White
        Me.GroupBox1.Location = New System.Drawing.Point(658, 202)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(133, 290)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ほぞんせってい"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtPath)
        Me.Panel1.Controls.Add(Me.rbtnPath1)
        Me.Panel1.Controls.Add(Me.rbtnPath2)
        Me.Panel1.Controls.Add(Me.btnPath2)
        Me.Panel1.Location = New System.Drawing.Point(6, 170)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(118, 114)
        Me.Panel1.TabIndex = 6
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtPath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPath.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPath.ForeColor = System.Drawing.Color.White
        Me.txtPath.Location = New System.Drawing.Point(3, 88)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(112, 17)
        Me.txtPath.TabIndex = 10
        '
        'rbtnPath1
        '
        Me.rbtnPath1.AutoSize = True
        Me.rbtnPath1.Checked = True
        Me.rbtnPath1.Location = New System.Drawing.Point(3, 3)
        Me.rbtnPath1.Name = "rbtnPath1"
        Me.rbtnPath1.Size = New System.Drawing.Size(83, 21)
        Me.rbtnPath1.TabIndex = 7
        Me.rbtnPath1.TabStop = True
        Me.rbtnPath1.Text = "デスクトップ"
        Me.rbtnPath1.UseVisualStyleBackColor = True
        '
        'rbtnPath2
        '
        Me.rbtnPath2.AutoSize = True
        Me.rbtnPath2.Location = New System.Drawing.Point(3, 30)
        Me.rbtnPath2.Name = "rbtnPath2"
        Me.rbtnPath2.Size = New System.Drawing.Size(113, 21)
        Me.rbtnPath2.TabIndex = 8
        Me.rbtnPath2.Text = "それ以外のどこか"
        Me.rbtnPath2.UseVisualStyleBackColor = True
        '
        'btnPath2
        '
        Me.btnPath2.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPath2.ForeColor = System.Drawing.Color.Black
        Me.btnPath2.Location = New System.Drawing.Point(20, 52)
        Me.btnPath2.Name = "btnPath2"
        Me.btnPath2.Size = New System.Drawing.Size(74, 30)
        Me.btnPath2.TabIndex = 9
        Me.btnPath2.Text = "参照"
        Me.btnPath2.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 17)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "保存先"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 17)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "ファイル名"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(6, 123)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(115, 24)
        Me.txtName.TabIndex = 6
        '
        'rbtnName2
        '
        Me.rbtnName2.AutoSize = True
        Me.rbtnName2.Location = New System.Drawing.Point(9, 96)
        Me.rbtnName2.Name = "rbtnName2"
        Me.rbtnName2.Size = New System.Drawing.Size(73, 21)
        Me.rbtnName2.TabIndex = 5
        Me.rbtnName2.Text = "指定する"
        Me.rbtnName2.UseVisualStyleBackColor = True
        '
        'rbtnName1
        '
        Me.rbtnName1.AutoSize = True
        Me.rbtnName1.Checked = True
        Me.rbtnName1.Location = New System.Drawing.Point(9, 74)
        Me.rbtnName1.Name = "rbtnName1"
        Me.rbtnName1.Size = New System.Drawing.Size(52, 21)
        Me.rbtnName1.TabIndex = 4
        Me.rbtnName1.TabStop = True
        Me.rbtnName1.Text = "日付"
        Me.rbtnName1.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 504)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblLog)
        Me.Controls.Add(Me.btnCap)
        Me.Controls.Add(Me.videoPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "亀亀さん太郎"
        CType(Me.videoPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents videoPanel As System.Windows.Forms.PictureBox
    Friend WithEvents btnCap As System.Windows.Forms.Button
    Friend WithEvents cmbExt As System.Windows.Forms.ComboBox
    Friend WithEvents lblLog As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rbtnPath1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnPath2 As System.Windows.Forms.RadioButton
    Friend WithEvents btnPath2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents rbtnName2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnName1 As System.Windows.Forms.RadioButton
    Friend WithEvents txtPath As System.Windows.Forms.TextBox

End Class
