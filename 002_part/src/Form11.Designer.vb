<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form11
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
    Me.Button9 = New System.Windows.Forms.Button()
    Me.Button8 = New System.Windows.Forms.Button()
    Me.Button7 = New System.Windows.Forms.Button()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Button6 = New System.Windows.Forms.Button()
    Me.Button5 = New System.Windows.Forms.Button()
    Me.Button4 = New System.Windows.Forms.Button()
    Me.Button3 = New System.Windows.Forms.Button()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Button9
    '
    Me.Button9.Location = New System.Drawing.Point(470, 510)
    Me.Button9.Name = "Button9"
    Me.Button9.Size = New System.Drawing.Size(82, 30)
    Me.Button9.TabIndex = 27
    Me.Button9.Text = "放物線"
    Me.Button9.UseVisualStyleBackColor = True
    '
    'Button8
    '
    Me.Button8.Location = New System.Drawing.Point(470, 47)
    Me.Button8.Name = "Button8"
    Me.Button8.Size = New System.Drawing.Size(82, 30)
    Me.Button8.TabIndex = 26
    Me.Button8.Text = "目盛幅　8"
    Me.Button8.UseVisualStyleBackColor = True
    '
    'Button7
    '
    Me.Button7.Location = New System.Drawing.Point(470, 364)
    Me.Button7.Name = "Button7"
    Me.Button7.Size = New System.Drawing.Size(82, 30)
    Me.Button7.TabIndex = 25
    Me.Button7.Text = "目盛幅　1/16"
    Me.Button7.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label4.ForeColor = System.Drawing.Color.Green
    Me.Label4.Location = New System.Drawing.Point(59, 589)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(343, 24)
    Me.Label4.TabIndex = 24
    Me.Label4.Text = "放物線のグラフの形は1つしかない。"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label3.Location = New System.Drawing.Point(79, 18)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(172, 24)
    Me.Label3.TabIndex = 23
    Me.Label3.Text = "のグラフ(放物線）"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label2.Location = New System.Drawing.Point(61, 13)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(12, 12)
    Me.Label2.TabIndex = 22
    Me.Label2.Text = "2"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label1.Location = New System.Drawing.Point(9, 11)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(61, 33)
    Me.Label1.TabIndex = 21
    Me.Label1.Text = "y=x"
    '
    'Button6
    '
    Me.Button6.Location = New System.Drawing.Point(470, 319)
    Me.Button6.Name = "Button6"
    Me.Button6.Size = New System.Drawing.Size(82, 30)
    Me.Button6.TabIndex = 20
    Me.Button6.Text = "目盛幅　1/8"
    Me.Button6.UseVisualStyleBackColor = True
    '
    'Button5
    '
    Me.Button5.Location = New System.Drawing.Point(470, 274)
    Me.Button5.Name = "Button5"
    Me.Button5.Size = New System.Drawing.Size(82, 30)
    Me.Button5.TabIndex = 19
    Me.Button5.Text = "目盛幅　1/4"
    Me.Button5.UseVisualStyleBackColor = True
    '
    'Button4
    '
    Me.Button4.Location = New System.Drawing.Point(470, 229)
    Me.Button4.Name = "Button4"
    Me.Button4.Size = New System.Drawing.Size(82, 30)
    Me.Button4.TabIndex = 18
    Me.Button4.Text = "目盛幅　1/2"
    Me.Button4.UseVisualStyleBackColor = True
    '
    'Button3
    '
    Me.Button3.Location = New System.Drawing.Point(470, 89)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(82, 30)
    Me.Button3.TabIndex = 17
    Me.Button3.Text = "目盛幅　4"
    Me.Button3.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.Location = New System.Drawing.Point(470, 135)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(82, 30)
    Me.Button2.TabIndex = 16
    Me.Button2.Text = "目盛幅　2"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(470, 184)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(82, 30)
    Me.Button1.TabIndex = 15
    Me.Button1.Text = "目盛幅　1"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'PictureBox1
    '
    Me.PictureBox1.Location = New System.Drawing.Point(15, 47)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(420, 520)
    Me.PictureBox1.TabIndex = 14
    Me.PictureBox1.TabStop = False
    '
    'Form11
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(580, 632)
    Me.Controls.Add(Me.Button9)
    Me.Controls.Add(Me.Button8)
    Me.Controls.Add(Me.Button7)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.Button6)
    Me.Controls.Add(Me.Button5)
    Me.Controls.Add(Me.Button4)
    Me.Controls.Add(Me.Button3)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.PictureBox1)
    Me.Name = "Form11"
    Me.Text = "Form11"
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout

End Sub
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
