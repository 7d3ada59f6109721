<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Bin5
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
        Me.components = New System.ComponentModel.Container()
        Me.RouletteBtn = New System.Windows.Forms.Button()
        Me.ResetBtn = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.RoulettePic = New System.Windows.Forms.PictureBox()
        Me.AutoChk = New System.Windows.Forms.CheckBox()
        Me.ListBtn = New System.Windows.Forms.Button()
        Me.SuListPic = New System.Windows.Forms.PictureBox()
        CType(Me.RoulettePic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SuListPic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RouletteBtn
        '
        Me.RouletteBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RouletteBtn.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RouletteBtn.ForeColor = System.Drawing.Color.White
        Me.RouletteBtn.Location = New System.Drawing.Point(12, 158)
        Me.RouletteBtn.Name = "RouletteBtn"
        Me.RouletteBtn.Size = New System.Drawing.Size(247, 45)
        Me.RouletteBtn.TabIndex = 1
        Me.RouletteBtn.TabStop = False
        Me.RouletteBtn.Text = "START"
        Me.RouletteBtn.UseVisualStyleBackColor = True
        '
        'ResetBtn
        '
        Me.ResetBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ResetBtn.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResetBtn.ForeColor = System.Drawing.Color.White
        Me.ResetBtn.Location = New System.Drawing.Point(106, 209)
        Me.ResetBtn.Name = "ResetBtn"
        Me.ResetBtn.Size = New System.Drawing.Size(117, 26)
        Me.ResetBtn.TabIndex = 2
        Me.ResetBtn.TabStop = False
        Me.ResetBtn.Text = "リセット"
        Me.ResetBtn.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 75
        '
        'Timer2
        '
        Me.Timer2.Interval = 5000
        '
        'RoulettePic
        '
        Me.RoulettePic.Location = New System.Drawing.Point(10, 11)
        Me.RoulettePic.Name = "RoulettePic"
        Me.RoulettePic.Size = New System.Drawing.Size(249, 141)
        Me.RoulettePic.TabIndex = 3
        Me.RoulettePic.TabStop = False
        '
        'AutoChk
        '
        Me.AutoChk.AutoSize = True
        Me.AutoChk.ForeColor = System.Drawing.Color.White
        Me.AutoChk.Location = New System.Drawing.Point(12, 215)
        Me.AutoChk.Name = "AutoChk"
        Me.AutoChk.Size = New System.Drawing.Size(88, 16)
        Me.AutoChk.TabIndex = 4
        Me.AutoChk.Text = "AUTO STOP"
        Me.AutoChk.UseVisualStyleBackColor = True
        '
        'ListBtn
        '
        Me.ListBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ListBtn.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ListBtn.ForeColor = System.Drawing.Color.White
        Me.ListBtn.Location = New System.Drawing.Point(229, 209)
        Me.ListBtn.Name = "ListBtn"
        Me.ListBtn.Size = New System.Drawing.Size(30, 26)
        Me.ListBtn.TabIndex = 6
        Me.ListBtn.TabStop = False
        Me.ListBtn.Text = "<"
        Me.ListBtn.UseVisualStyleBackColor = True
        '
        'SuListPic
        '
        Me.SuListPic.Location = New System.Drawing.Point(275, 11)
        Me.SuListPic.Name = "SuListPic"
        Me.SuListPic.Size = New System.Drawing.Size(193, 224)
        Me.SuListPic.TabIndex = 7
        Me.SuListPic.TabStop = False
        '
        'Bin5
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(432, 240)
        Me.Controls.Add(Me.SuListPic)
        Me.Controls.Add(Me.ListBtn)
        Me.Controls.Add(Me.AutoChk)
        Me.Controls.Add(Me.RoulettePic)
        Me.Controls.Add(Me.ResetBtn)
        Me.Controls.Add(Me.RouletteBtn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Bin5"
        Me.Text = "Bin5"
        CType(Me.RoulettePic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SuListPic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RouletteBtn As System.Windows.Forms.Button
    Friend WithEvents ResetBtn As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents RoulettePic As System.Windows.Forms.PictureBox
    Friend WithEvents AutoChk As System.Windows.Forms.CheckBox
    Friend WithEvents ListBtn As System.Windows.Forms.Button
    Friend WithEvents SuListPic As System.Windows.Forms.PictureBox

End Class
