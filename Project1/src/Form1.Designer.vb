<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.cmbSetup = New System.Windows.Forms.ComboBox
        Me.txtCap = New System.Windows.Forms.TextBox
        Me.lblSec = New System.Windows.Forms.Label
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnLeft = New System.Windows.Forms.Button
        Me.btnRight = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnF01 = New System.Windows.Forms.Button
        Me.btnF02 = New System.Windows.Forms.Button
        Me.btnF03 = New System.Windows.Forms.Button
        Me.btnF04 = New System.Windows.Forms.Button
        Me.btnF05 = New System.Windows.Forms.Button
        Me.btnF06 = New System.Windows.Forms.Button
        Me.btnF07 = New System.Windows.Forms.Button
        Me.btnF08 = New System.Windows.Forms.Button
        Me.btnF09 = New System.Windows.Forms.Button
        Me.btnF10 = New System.Windows.Forms.Button
        Me.btnF11 = New System.Windows.Forms.Button
        Me.btnF12 = New System.Windows.Forms.Button
        Me.chkTcp = New System.Windows.Forms.CheckBox
        Me.txtIp = New System.Windows.Forms.TextBox
        Me.chkVideo = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.chkFace = New System.Windows.Forms.CheckBox
        Me.txtDb = New System.Windows.Forms.TextBox
        Me.chkDaruma = New System.Windows.Forms.CheckBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Location = New System.Drawing.Point(8, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "認識結果"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(8, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "0"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox1
        '
        Me.CheckBox1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(8, 218)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(102, 16)
        Me.CheckBox1.TabIndex = 14
        Me.CheckBox1.Text = "Reco enabled"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(206, 45)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'cmbSetup
        '
        Me.cmbSetup.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmbSetup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetup.FormattingEnabled = True
        Me.cmbSetup.Location = New System.Drawing.Point(8, 76)
        Me.cmbSetup.Name = "cmbSetup"
        Me.cmbSetup.Size = New System.Drawing.Size(102, 20)
        Me.cmbSetup.TabIndex = 21
        '
        'txtCap
        '
        Me.txtCap.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtCap.Location = New System.Drawing.Point(116, 76)
        Me.txtCap.Name = "txtCap"
        Me.txtCap.Size = New System.Drawing.Size(75, 19)
        Me.txtCap.TabIndex = 22
        Me.txtCap.Text = "5"
        Me.txtCap.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSec
        '
        Me.lblSec.AutoSize = True
        Me.lblSec.Location = New System.Drawing.Point(193, 83)
        Me.lblSec.Name = "lblSec"
        Me.lblSec.Size = New System.Drawing.Size(25, 12)
        Me.lblSec.TabIndex = 23
        Me.lblSec.Text = "sec."
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnUp.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnUp.Location = New System.Drawing.Point(148, 128)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(29, 27)
        Me.btnUp.TabIndex = 24
        Me.btnUp.Text = "↑"
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'btnLeft
        '
        Me.btnLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnLeft.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnLeft.Location = New System.Drawing.Point(122, 157)
        Me.btnLeft.Name = "btnLeft"
        Me.btnLeft.Size = New System.Drawing.Size(39, 23)
        Me.btnLeft.TabIndex = 25
        Me.btnLeft.Text = "←"
        Me.btnLeft.UseVisualStyleBackColor = False
        '
        'btnRight
        '
        Me.btnRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnRight.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRight.Location = New System.Drawing.Point(164, 157)
        Me.btnRight.Name = "btnRight"
        Me.btnRight.Size = New System.Drawing.Size(39, 23)
        Me.btnRight.TabIndex = 26
        Me.btnRight.Text = "→"
        Me.btnRight.UseVisualStyleBackColor = False
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnDown.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDown.Location = New System.Drawing.Point(148, 182)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(29, 27)
        Me.btnDown.TabIndex = 27
        Me.btnDown.Text = "↓"
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'btnF01
        '
        Me.btnF01.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF01.Location = New System.Drawing.Point(8, 256)
        Me.btnF01.Name = "btnF01"
        Me.btnF01.Size = New System.Drawing.Size(102, 23)
        Me.btnF01.TabIndex = 28
        Me.btnF01.Text = "F1"
        Me.btnF01.UseVisualStyleBackColor = False
        '
        'btnF02
        '
        Me.btnF02.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF02.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF02.Location = New System.Drawing.Point(8, 285)
        Me.btnF02.Name = "btnF02"
        Me.btnF02.Size = New System.Drawing.Size(102, 23)
        Me.btnF02.TabIndex = 28
        Me.btnF02.Text = "F2"
        Me.btnF02.UseVisualStyleBackColor = False
        '
        'btnF03
        '
        Me.btnF03.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF03.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF03.Location = New System.Drawing.Point(8, 314)
        Me.btnF03.Name = "btnF03"
        Me.btnF03.Size = New System.Drawing.Size(102, 23)
        Me.btnF03.TabIndex = 28
        Me.btnF03.Text = "F3"
        Me.btnF03.UseVisualStyleBackColor = False
        '
        'btnF04
        '
        Me.btnF04.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF04.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF04.Location = New System.Drawing.Point(8, 343)
        Me.btnF04.Name = "btnF04"
        Me.btnF04.Size = New System.Drawing.Size(102, 23)
        Me.btnF04.TabIndex = 28
        Me.btnF04.Text = "F4"
        Me.btnF04.UseVisualStyleBackColor = False
        '
        'btnF05
        '
        Me.btnF05.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF05.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF05.Location = New System.Drawing.Point(8, 372)
        Me.btnF05.Name = "btnF05"
        Me.btnF05.Size = New System.Drawing.Size(102, 23)
        Me.btnF05.TabIndex = 29
        Me.btnF05.Text = "F5"
        Me.btnF05.UseVisualStyleBackColor = False
        '
        'btnF06
        '
        Me.btnF06.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF06.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF06.Location = New System.Drawing.Point(8, 401)
        Me.btnF06.Name = "btnF06"
        Me.btnF06.Size = New System.Drawing.Size(102, 23)
        Me.btnF06.TabIndex = 29
        Me.btnF06.Text = "F6"
        Me.btnF06.UseVisualStyleBackColor = False
        '
        'btnF07
        '
        Me.btnF07.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF07.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF07.Location = New System.Drawing.Point(116, 256)
        Me.btnF07.Name = "btnF07"
        Me.btnF07.Size = New System.Drawing.Size(102, 23)
        Me.btnF07.TabIndex = 29
        Me.btnF07.Text = "F7"
        Me.btnF07.UseVisualStyleBackColor = False
        '
        'btnF08
        '
        Me.btnF08.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF08.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF08.Location = New System.Drawing.Point(116, 285)
        Me.btnF08.Name = "btnF08"
        Me.btnF08.Size = New System.Drawing.Size(102, 23)
        Me.btnF08.TabIndex = 29
        Me.btnF08.Text = "F8"
        Me.btnF08.UseVisualStyleBackColor = False
        '
        'btnF09
        '
        Me.btnF09.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF09.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF09.Location = New System.Drawing.Point(116, 314)
        Me.btnF09.Name = "btnF09"
        Me.btnF09.Size = New System.Drawing.Size(102, 23)
        Me.btnF09.TabIndex = 29
        Me.btnF09.Text = "F9"
        Me.btnF09.UseVisualStyleBackColor = False
        '
        'btnF10
        '
        Me.btnF10.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF10.Location = New System.Drawing.Point(116, 343)
        Me.btnF10.Name = "btnF10"
        Me.btnF10.Size = New System.Drawing.Size(102, 23)
        Me.btnF10.TabIndex = 29
        Me.btnF10.Text = "F10"
        Me.btnF10.UseVisualStyleBackColor = False
        '
        'btnF11
        '
        Me.btnF11.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF11.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF11.Location = New System.Drawing.Point(116, 372)
        Me.btnF11.Name = "btnF11"
        Me.btnF11.Size = New System.Drawing.Size(102, 23)
        Me.btnF11.TabIndex = 29
        Me.btnF11.Text = "F11"
        Me.btnF11.UseVisualStyleBackColor = False
        '
        'btnF12
        '
        Me.btnF12.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnF12.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF12.Location = New System.Drawing.Point(116, 401)
        Me.btnF12.Name = "btnF12"
        Me.btnF12.Size = New System.Drawing.Size(102, 23)
        Me.btnF12.TabIndex = 29
        Me.btnF12.Text = "F12"
        Me.btnF12.UseVisualStyleBackColor = False
        '
        'chkTcp
        '
        Me.chkTcp.AutoSize = True
        Me.chkTcp.Location = New System.Drawing.Point(8, 236)
        Me.chkTcp.Name = "chkTcp"
        Me.chkTcp.Size = New System.Drawing.Size(66, 16)
        Me.chkTcp.TabIndex = 33
        Me.chkTcp.Text = "Connect"
        Me.chkTcp.UseVisualStyleBackColor = True
        '
        'txtIp
        '
        Me.txtIp.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtIp.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtIp.Location = New System.Drawing.Point(116, 231)
        Me.txtIp.Name = "txtIp"
        Me.txtIp.Size = New System.Drawing.Size(102, 19)
        Me.txtIp.TabIndex = 34
        Me.txtIp.Text = "192.168.1.221"
        Me.txtIp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkVideo
        '
        Me.chkVideo.AutoSize = True
        Me.chkVideo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkVideo.Location = New System.Drawing.Point(8, 182)
        Me.chkVideo.Name = "chkVideo"
        Me.chkVideo.Size = New System.Drawing.Size(95, 16)
        Me.chkVideo.TabIndex = 35
        Me.chkVideo.Text = "Video capture"
        Me.chkVideo.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 3000
        '
        'chkFace
        '
        Me.chkFace.AutoSize = True
        Me.chkFace.Location = New System.Drawing.Point(8, 200)
        Me.chkFace.Name = "chkFace"
        Me.chkFace.Size = New System.Drawing.Size(85, 16)
        Me.chkFace.TabIndex = 36
        Me.chkFace.Text = "Face detect"
        Me.chkFace.UseVisualStyleBackColor = True
        '
        'txtDb
        '
        Me.txtDb.Location = New System.Drawing.Point(8, 445)
        Me.txtDb.Name = "txtDb"
        Me.txtDb.Size = New System.Drawing.Size(210, 19)
        Me.txtDb.TabIndex = 37
        '
        'chkDaruma
        '
        Me.chkDaruma.AutoSize = True
        Me.chkDaruma.Location = New System.Drawing.Point(8, 163)
        Me.chkDaruma.Name = "chkDaruma"
        Me.chkDaruma.Size = New System.Drawing.Size(85, 16)
        Me.chkDaruma.TabIndex = 38
        Me.chkDaruma.Text = "Daruma_san"
        Me.chkDaruma.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(226, 433)
        Me.Controls.Add(Me.chkDaruma)
        Me.Controls.Add(Me.txtDb)
        Me.Controls.Add(Me.chkFace)
        Me.Controls.Add(Me.chkVideo)
        Me.Controls.Add(Me.txtIp)
        Me.Controls.Add(Me.chkTcp)
        Me.Controls.Add(Me.btnF12)
        Me.Controls.Add(Me.btnF11)
        Me.Controls.Add(Me.btnF10)
        Me.Controls.Add(Me.btnF09)
        Me.Controls.Add(Me.btnF08)
        Me.Controls.Add(Me.btnF07)
        Me.Controls.Add(Me.btnF06)
        Me.Controls.Add(Me.btnF05)
        Me.Controls.Add(Me.btnF04)
        Me.Controls.Add(Me.btnF03)
        Me.Controls.Add(Me.btnF02)
        Me.Controls.Add(Me.btnF01)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnRight)
        Me.Controls.Add(Me.btnLeft)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.lblSec)
        Me.Controls.Add(Me.txtCap)
        Me.Controls.Add(Me.cmbSetup)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Form1"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "MIRAI Voice Control Engine"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmbSetup As System.Windows.Forms.ComboBox
    Friend WithEvents txtCap As System.Windows.Forms.TextBox
    Friend WithEvents lblSec As System.Windows.Forms.Label
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnLeft As System.Windows.Forms.Button
    Friend WithEvents btnRight As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnF01 As System.Windows.Forms.Button
    Friend WithEvents btnF02 As System.Windows.Forms.Button
    Friend WithEvents btnF03 As System.Windows.Forms.Button
    Friend WithEvents btnF04 As System.Windows.Forms.Button
    Friend WithEvents btnF05 As System.Windows.Forms.Button
    Friend WithEvents btnF06 As System.Windows.Forms.Button
    Friend WithEvents btnF07 As System.Windows.Forms.Button
    Friend WithEvents btnF08 As System.Windows.Forms.Button
    Friend WithEvents btnF09 As System.Windows.Forms.Button
    Friend WithEvents btnF10 As System.Windows.Forms.Button
    Friend WithEvents btnF11 As System.Windows.Forms.Button
    Friend WithEvents btnF12 As System.Windows.Forms.Button
    Friend WithEvents chkTcp As System.Windows.Forms.CheckBox
    Friend WithEvents txtIp As System.Windows.Forms.TextBox
    Friend WithEvents chkVideo As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents chkFace As System.Windows.Forms.CheckBox
    Friend WithEvents txtDb As System.Windows.Forms.TextBox
    Friend WithEvents chkDaruma As System.Windows.Forms.CheckBox
End Class
