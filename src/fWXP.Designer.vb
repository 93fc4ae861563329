<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fWXP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fWXP))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.meDaldeNix = New System.Windows.Forms.MenuItem()
        Me.cbAutomatic = New System.Windows.Forms.MenuItem()
        Me.mQuit = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.picDisplay = New System.Windows.Forms.PictureBox()
        Me.edHost = New System.Windows.Forms.TextBox()
        Me.lbLastRun = New System.Windows.Forms.Label()
        Me.tmRefresher = New System.Windows.Forms.Timer()
        Me.lbStatus = New System.Windows.Forms.Label()
        Me.pbGo = New System.Windows.Forms.PictureBox()
        Me.lbWXP = New System.Windows.Forms.Label()
        Me.pbRight = New System.Windows.Forms.PictureBox()
        Me.pbBottom = New System.Windows.Forms.PictureBox()
        Me.pbLeft = New System.Windows.Forms.PictureBox()
        Me.pbTop = New System.Windows.Forms.PictureBox()
        Me.edPort = New System.Windows.Forms.TextBox()
        Me.lbInfoHost = New System.Windows.Forms.Label()
        Me.lbInfoPort = New System.Windows.Forms.Label()
        Me.lbInfoCamNum = New System.Windows.Forms.Label()
        Me.edCamNum = New System.Windows.Forms.ComboBox()
        Me.pbMinus = New System.Windows.Forms.PictureBox()
        Me.pbPlus = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.meDaldeNix)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'meDaldeNix
        '
        Me.meDaldeNix.MenuItems.Add(Me.cbAutomatic)
        Me.meDaldeNix.MenuItems.Add(Me.mQuit)
        Me.meDaldeNix.Text = "&File"
        '
        'cbAutomatic
        '
        Me.cbAutomatic.Checked = True
        Me.cbAutomatic.Text = "A&uto Capture"
        '
        'mQuit
        '
        Me.mQuit.Text = "&Quit"
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.Text = "&Options"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "&Configure Authentication"
        '
        'picDisplay
        '
        Me.picDisplay.BackColor = System.Drawing.Color.Gainsboro
        Me.picDisplay.Location = New System.Drawing.Point(0, 34)
        Me.picDisplay.Name = "picDisplay"
        Me.picDisplay.Size = New System.Drawing.Size(240, 180)
        Me.picDisplay.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'edHost
        '
        Me.edHost.Location = New System.Drawing.Point(2, 12)
        Me.edHost.Name = "edHost"
        Me.edHost.Size = New System.Drawing.Size(124, 21)
        Me.edHost.TabIndex = 3
        Me.edHost.Text = "192.168.1.1"
        '
        'lbLastRun
        '
        Me.lbLastRun.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lbLastRun.Location = New System.Drawing.Point(3, 234)
        Me.lbLastRun.Name = "lbLastRun"
        Me.lbLastRun.Size = New System.Drawing.Size(168, 13)
        Me.lbLastRun.Text = "2008/01/01 00:00:00"
        '
        'tmRefresher
        '
        Me.tmRefresher.Interval = 5
        '
        'lbStatus
        '
        Me.lbStatus.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lbStatus.Location = New System.Drawing.Point(3, 217)
        Me.lbStatus.Name = "lbStatus"
        Me.lbStatus.Size = New System.Drawing.Size(168, 13)
        Me.lbStatus.Text = "Success : 0 Errors : 0"
        '
        'pbGo
        '
        Me.pbGo.Image = CType(resources.GetObject("pbGo.Image"), System.Drawing.Image)
        Me.pbGo.Location = New System.Drawing.Point(221, 13)
        Me.pbGo.Name = "pbGo"
        Me.pbGo.Size = New System.Drawing.Size(16, 16)
        Me.pbGo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'lbWXP
        '
        Me.lbWXP.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold)
        Me.lbWXP.Location = New System.Drawing.Point(2, 253)
        Me.lbWXP.Name = "lbWXP"
        Me.lbWXP.Size = New System.Drawing.Size(196, 10)
        Me.lbWXP.Text = "© 2008 daldenix - do not distribute."
        '
        'pbRight
        '
        Me.pbRight.Image = CType(resources.GetObject("pbRight.Image"), System.Drawing.Image)
        Me.pbRight.Location = New System.Drawing.Point(220, 234)
        Me.pbRight.Name = "pbRight"
        Me.pbRight.Size = New System.Drawing.Size(16, 15)
        Me.pbRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'pbBottom
        '
        Me.pbBottom.Image = CType(resources.GetObject("pbBottom.Image"), System.Drawing.Image)
        Me.pbBottom.Location = New System.Drawing.Point(203, 249)
        Me.pbBottom.Name = "pbBottom"
        Me.pbBottom.Size = New System.Drawing.Size(16, 15)
        Me.pbBottom.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'pbLeft
        '
        Me.pbLeft.Image = CType(resources.GetObject("pbLeft.Image"), System.Drawing.Image)
        Me.pbLeft.Location = New System.Drawing.Point(185, 234)
        Me.pbLeft.Name = "pbLeft"
        Me.pbLeft.Size = New System.Drawing.Size(16, 15)
        Me.pbLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'pbTop
        '
        Me.pbTop.Image = CType(resources.GetObject("pbTop.Image"), System.Drawing.Image)
        Me.pbTop.Location = New System.Drawing.Point(203, 218)
        Me.pbTop.Name = "pbTop"
        Me.pbTop.Size = New System.Drawing.Size(16, 15)
        Me.pbTop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'edPort
        '
        Me.edPort.Location = New System.Drawing.Point(127, 12)
        Me.edPort.Name = "edPort"
        Me.edPort.Size = New System.Drawing.Size(45, 21)
        Me.edPort.TabIndex = 13
        Me.edPort.Text = "8080"
        '
        'lbInfoHost
        '
        Me.lbInfoHost.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lbInfoHost.Location = New System.Drawing.Point(1, 0)
        Me.lbInfoHost.Name = "lbInfoHost"
        Me.lbInfoHost.Size = New System.Drawing.Size(114, 11)
        Me.lbInfoHost.Text = "Host"
        '
        'lbInfoPort
        '
        Me.lbInfoPort.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lbInfoPort.Location = New System.Drawing.Point(126, 0)
        Me.lbInfoPort.Name = "lbInfoPort"
        Me.lbInfoPort.Size = New System.Drawing.Size(44, 11)
        Me.lbInfoPort.Text = "Port"
        '
        'lbInfoCamNum
        '
        Me.lbInfoCamNum.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.lbInfoCamNum.Location = New System.Drawing.Point(172, 0)
        Me.lbInfoCamNum.Name = "lbInfoCamNum"
        Me.lbInfoCamNum.Size = New System.Drawing.Size(45, 11)
        Me.lbInfoCamNum.Text = "Cam"
        '
        'edCamNum
        '
        Me.edCamNum.Location = New System.Drawing.Point(173, 12)
        Me.edCamNum.Name = "edCamNum"
        Me.edCamNum.Size = New System.Drawing.Size(44, 22)
        Me.edCamNum.TabIndex = 33
        '
        'pbMinus
        '
        Me.pbMinus.Image = CType(resources.GetObject("pbMinus.Image"), System.Drawing.Image)
        Me.pbMinus.Location = New System.Drawing.Point(187, 220)
        Me.pbMinus.Name = "pbMinus"
        Me.pbMinus.Size = New System.Drawing.Size(12, 11)
        Me.pbMinus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'pbPlus
        '
        Me.pbPlus.Image = CType(resources.GetObject("pbPlus.Image"), System.Drawing.Image)
        Me.pbPlus.Location = New System.Drawing.Point(222, 219)
        Me.pbPlus.Name = "pbPlus"
        Me.pbPlus.Size = New System.Drawing.Size(12, 11)
        Me.pbPlus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'fWXP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.pbPlus)
        Me.Controls.Add(Me.pbMinus)
        Me.Controls.Add(Me.edCamNum)
        Me.Controls.Add(Me.lbInfoCamNum)
        Me.Controls.Add(Me.lbInfoPort)
        Me.Controls.Add(Me.lbInfoHost)
        Me.Controls.Add(Me.edPort)
        Me.Controls.Add(Me.pbTop)
        Me.Controls.Add(Me.pbLeft)
        Me.Controls.Add(Me.pbBottom)
        Me.Controls.Add(Me.pbRight)
        Me.Controls.Add(Me.lbWXP)
        Me.Controls.Add(Me.pbGo)
        Me.Controls.Add(Me.lbStatus)
        Me.Controls.Add(Me.lbLastRun)
        Me.Controls.Add(Me.edHost)
        Me.Controls.Add(Me.picDisplay)
        Me.Menu = Me.mainMenu1
        Me.Name = "fWXP"
        Me.Text = "daldeNix Mobile v1.15"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents picDisplay As System.Windows.Forms.PictureBox
    Friend WithEvents edHost As System.Windows.Forms.TextBox
    Friend WithEvents lbLastRun As System.Windows.Forms.Label
    Friend WithEvents tmRefresher As System.Windows.Forms.Timer
    Friend WithEvents lbStatus As System.Windows.Forms.Label
    Friend WithEvents meDaldeNix As System.Windows.Forms.MenuItem
    Friend WithEvents mQuit As System.Windows.Forms.MenuItem
    Friend WithEvents cbAutomatic As System.Windows.Forms.MenuItem
    Friend WithEvents pbGo As System.Windows.Forms.PictureBox
    Friend WithEvents lbWXP As System.Windows.Forms.Label
    Friend WithEvents pbRight As System.Windows.Forms.PictureBox
    Friend WithEvents pbBottom As System.Windows.Forms.PictureBox
    Friend WithEvents pbLeft As System.Windows.Forms.PictureBox
    Friend WithEvents pbTop As System.Windows.Forms.PictureBox
    Friend WithEvents edPort As System.Windows.Forms.TextBox
    Friend WithEvents lbInfoHost As System.Windows.Forms.Label
    Friend WithEvents lbInfoPort As System.Windows.Forms.Label
    Friend WithEvents lbInfoCamNum As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents edCamNum As System.Windows.Forms.ComboBox
    Friend WithEvents pbMinus As System.Windows.Forms.PictureBox
    Friend WithEvents pbPlus As System.Windows.Forms.PictureBox

End Class
