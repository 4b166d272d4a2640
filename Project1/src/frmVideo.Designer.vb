<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVideo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVideo))
        Me.pnlVideo = New System.Windows.Forms.Panel
        Me.ezVidCap1 = New AxvbVidCap.AxezVidCap
        Me.picCap = New System.Windows.Forms.PictureBox
        Me.btnPlay = New System.Windows.Forms.Button
        Me.cmdRec = New System.Windows.Forms.Button
        Me.btnView = New System.Windows.Forms.Button
        Me.btnSaveDIB = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.cmdStop = New System.Windows.Forms.Button
        Me.pnlVideo.SuspendLayout()
        CType(Me.ezVidCap1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlVideo
        '
        Me.pnlVideo.Controls.Add(Me.ezVidCap1)
        Me.pnlVideo.Controls.Add(Me.picCap)
        Me.pnlVideo.Location = New System.Drawing.Point(0, 0)
        Me.pnlVideo.Name = "pnlVideo"
        Me.pnlVideo.Size = New System.Drawing.Size(720, 480)
        Me.pnlVideo.TabIndex = 0
        '
        'ezVidCap1
        '
        Me.ezVidCap1.Enabled = True
        Me.ezVidCap1.Location = New System.Drawing.Point(0, 0)
        Me.ezVidCap1.Name = "ezVidCap1"
        Me.ezVidCap1.OcxState = CType(resources.GetObject("ezVidCap1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ezVidCap1.Size = New System.Drawing.Size(640, 480)
        Me.ezVidCap1.TabIndex = 0
        '
        'picCap
        '
        Me.picCap.Location = New System.Drawing.Point(0, 0)
        Me.picCap.Name = "picCap"
        Me.picCap.Size = New System.Drawing.Size(720, 480)
        Me.picCap.TabIndex = 1
        Me.picCap.TabStop = False
        '
        'btnPlay
        '
        Me.btnPlay.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnPlay.Location = New System.Drawing.Point(93, 487)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(102, 25)
        Me.btnPlay.TabIndex = 20
        Me.btnPlay.Text = "Replay(&P)"
        Me.btnPlay.UseVisualStyleBackColor = False
        '
        'cmdRec
        '
        Me.cmdRec.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.cmdRec.Location = New System.Drawing.Point(12, 487)
        Me.cmdRec.Name = "cmdRec"
        Me.cmdRec.Size = New System.Drawing.Size(75, 25)
        Me.cmdRec.TabIndex = 22
        Me.cmdRec.Text = "Rec.(&Q)"
        Me.cmdRec.UseVisualStyleBackColor = False
        '
        'btnView
        '
        Me.btnView.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnView.Location = New System.Drawing.Point(321, 487)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(102, 25)
        Me.btnView.TabIndex = 20
        Me.btnView.Text = "Browse DIB(&Z)"
        Me.btnView.UseVisualStyleBackColor = False
        '
        'btnSaveDIB
        '
        Me.btnSaveDIB.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnSaveDIB.Location = New System.Drawing.Point(213, 487)
        Me.btnSaveDIB.Name = "btnSaveDIB"
        Me.btnSaveDIB.Size = New System.Drawing.Size(102, 25)
        Me.btnSaveDIB.TabIndex = 19
        Me.btnSaveDIB.Text = "Capture DIB(&C)"
        Me.btnSaveDIB.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(134, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.btnBack.Location = New System.Drawing.Point(321, 487)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(102, 25)
        Me.btnBack.TabIndex = 21
        Me.btnBack.Text = "Camera(&Y)"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'cmdStop
        '
        Me.cmdStop.Location = New System.Drawing.Point(12, 487)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(75, 25)
        Me.cmdStop.TabIndex = 23
        Me.cmdStop.Text = "Stop"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'frmVideo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(157, Byte), Integer), CType(CType(177, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(720, 518)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.btnSaveDIB)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.pnlVideo)
        Me.Controls.Add(Me.cmdRec)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.btnBack)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmVideo"
        Me.Text = "frmVideo"
        Me.TopMost = True
        Me.pnlVideo.ResumeLayout(False)
        CType(Me.ezVidCap1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlVideo As System.Windows.Forms.Panel
    Friend WithEvents btnPlay As System.Windows.Forms.Button
    Friend WithEvents cmdRec As System.Windows.Forms.Button
    Friend WithEvents btnView As System.Windows.Forms.Button
    Friend WithEvents btnSaveDIB As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents ezVidCap1 As AxvbVidCap.AxezVidCap
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents picCap As System.Windows.Forms.PictureBox
End Class
