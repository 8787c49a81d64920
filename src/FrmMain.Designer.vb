Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Tmr_Read As System.Windows.Forms.Timer
    Friend WithEvents Txt_ReadData As System.Windows.Forms.TextBox
    Friend WithEvents Lst_ID As System.Windows.Forms.ListBox
    Friend WithEvents GB_LED As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_LED1 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_LED0 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_LED7 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_LED6 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_LED5 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_LED4 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_LED3 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_LED2 As System.Windows.Forms.CheckBox
    Friend WithEvents Pnl_Indat4 As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Indat5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Pnl_Indat3 As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Indat2 As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Indat1 As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Indat0 As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Indat7 As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Indat6 As System.Windows.Forms.Panel
    Friend WithEvents cmdFindDevice As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdFindDevice = New System.Windows.Forms.Button()
        Me.Tmr_Read = New System.Windows.Forms.Timer(Me.components)
        Me.Txt_ReadData = New System.Windows.Forms.TextBox()
        Me.Lst_ID = New System.Windows.Forms.ListBox()
        Me.GB_LED = New System.Windows.Forms.GroupBox()
        Me.Chk_LED7 = New System.Windows.Forms.CheckBox()
        Me.Chk_LED6 = New System.Windows.Forms.CheckBox()
        Me.Chk_LED5 = New System.Windows.Forms.CheckBox()
        Me.Chk_LED4 = New System.Windows.Forms.CheckBox()
        Me.Chk_LED3 = New System.Windows.Forms.CheckBox()
        Me.Chk_LED2 = New System.Windows.Forms.CheckBox()
        Me.Chk_LED1 = New System.Windows.Forms.CheckBox()
        Me.Chk_LED0 = New System.Windows.Forms.CheckBox()
        Me.Pnl_Indat4 = New System.Windows.Forms.Panel()
        Me.Pnl_Indat5 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Pnl_Indat3 = New System.Windows.Forms.Panel()
        Me.Pnl_Indat2 = New System.Windows.Forms.Panel()
        Me.Pnl_Indat1 = New System.Windows.Forms.Panel()
        Me.Pnl_Indat0 = New System.Windows.Forms.Panel()
        Me.Pnl_Indat7 = New System.Windows.Forms.Panel()
        Me.Pnl_Indat6 = New System.Windows.Forms.Panel()
        Me.GB_LED.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdFindDevice
        '
        Me.cmdFindDevice.Location = New System.Drawing.Point(155, 12)
        Me.cmdFindDevice.Name = "cmdFindDevice"
        Me.cmdFindDevice.Size = New System.Drawing.Size(147, 34)
        Me.cmdFindDevice.TabIndex = 11
        Me.cmdFindDevice.Text = "Find LPC1343"
        '
        'Tmr_Read
        '
        Me.Tmr_Read.Enabled = True
        Me.Tmr_Read.Interval = 500
        '
        'Txt_ReadData
        '
        Me.Txt_ReadData.Location = New System.Drawing.Point(8, 19)
        Me.Txt_ReadData.Name = "Txt_ReadData"
        Me.Txt_ReadData.Size = New System.Drawing.Size(47, 20)
        Me.Txt_ReadData.TabIndex = 15
        '
        'Lst_ID
        '
        Me.Lst_ID.FormattingEnabled = True
        Me.Lst_ID.ItemHeight = 14
        Me.Lst_ID.Location = New System.Drawing.Point(12, 12)
        Me.Lst_ID.Name = "Lst_ID"
        Me.Lst_ID.Size = New System.Drawing.Size(134, 74)
        Me.Lst_ID.TabIndex = 17
        '
        'GB_LED
        '
        Me.GB_LED.Controls.Add(Me.Chk_LED7)
        Me.GB_LED.Controls.Add(Me.Chk_LED6)
        Me.GB_LED.Controls.Add(Me.Chk_LED5)
        Me.GB_LED.Controls.Add(Me.Chk_LED4)
        Me.GB_LED.Controls.Add(Me.Chk_LED3)
        Me.GB_LED.Controls.Add(Me.Chk_LED2)
        Me.GB_LED.Controls.Add(Me.Chk_LED1)
        Me.GB_LED.Controls.Add(Me.Chk_LED0)
        Me.GB_LED.Location = New System.Drawing.Point(12, 92)
        Me.GB_LED.Name = "GB_LED"
        Me.GB_LED.Size = New System.Drawing.Size(136, 65)
        Me.GB_LED.TabIndex = 18
        Me.GB_LED.TabStop = False
        Me.GB_LED.Text = "LED"
        '
        'Chk_LED7
        '
        Me.Chk_LED7.AutoSize = True
        Me.Chk_LED7.Enabled = False
        Me.Chk_LED7.Location = New System.Drawing.Point(6, 19)
        Me.Chk_LED7.Name = "Chk_LED7"
        Me.Chk_LED7.Size = New System.Drawing.Size(30, 16)
        Me.Chk_LED7.TabIndex = 24
        Me.Chk_LED7.Text = "7"
        Me.Chk_LED7.UseVisualStyleBackColor = True
        '
        'Chk_LED6
        '
        Me.Chk_LED6.AutoSize = True
        Me.Chk_LED6.Enabled = False
        Me.Chk_LED6.Location = New System.Drawing.Point(38, 19)
        Me.Chk_LED6.Name = "Chk_LED6"
        Me.Chk_LED6.Size = New System.Drawing.Size(30, 16)
        Me.Chk_LED6.TabIndex = 23
        Me.Chk_LED6.Text = "6"
        Me.Chk_LED6.UseVisualStyleBackColor = True
        '
        'Chk_LED5
        '
        Me.Chk_LED5.AutoSize = True
        Me.Chk_LED5.Enabled = False
        Me.Chk_LED5.Location = New System.Drawing.Point(70, 19)
        Me.Chk_LED5.Name = "Chk_LED5"
        Me.Chk_LED5.Size = New System.Drawing.Size(30, 16)
        Me.Chk_LED5.TabIndex = 22
        Me.Chk_LED5.Text = "5"
        Me.Chk_LED5.UseVisualStyleBackColor = True
        '
        'Chk_LED4
        '
        Me.Chk_LED4.AutoSize = True
        Me.Chk_LED4.Enabled = False
        Me.Chk_LED4.Location = New System.Drawing.Point(102, 19)
        Me.Chk_LED4.Name = "Chk_LED4"
        Me.Chk_LED4.Size = New System.Drawing.Size(30, 16)
        Me.Chk_LED4.TabIndex = 21
        Me.Chk_LED4.Text = "4"
        Me.Chk_LED4.UseVisualStyleBackColor = True
        '
        'Chk_LED3
        '
        Me.Chk_LED3.AutoSize = True
        Me.Chk_LED3.Enabled = False
        Me.Chk_LED3.Location = New System.Drawing.Point(6, 36)
        Me.Chk_LED3.Name = "Chk_LED3"
        Me.Chk_LED3.Size = New System.Drawing.Size(30, 16)
        Me.Chk_LED3.TabIndex = 20
        Me.Chk_LED3.Text = "3"
        Me.Chk_LED3.UseVisualStyleBackColor = True
        '
        'Chk_LED2
        '
        Me.Chk_LED2.AutoSize = True
        Me.Chk_LED2.Enabled = False
        Me.Chk_LED2.Location = New System.Drawing.Point(38, 36)
        Me.Chk_LED2.Name = "Chk_LED2"
        Me.Chk_LED2.Size = New System.Drawing.Size(30, 16)
        Me.Chk_LED2.TabIndex = 19
        Me.Chk_LED2.Text = "2"
        Me.Chk_LED2.UseVisualStyleBackColor = True
        '
        'Chk_LED1
        '
        Me.Chk_LED1.AutoSize = True
        Me.Chk_LED1.Enabled = False
        Me.Chk_LED1.Location = New System.Drawing.Point(70, 36)
        Me.Chk_LED1.Name = "Chk_LED1"
        Me.Chk_LED1.Size = New System.Drawing.Size(30, 16)
        Me.Chk_LED1.TabIndex = 14
        Me.Chk_LED1.Text = "1"
        Me.Chk_LED1.UseVisualStyleBackColor = True
        '
        'Chk_LED0
        '
        Me.Chk_LED0.AutoSize = True
        Me.Chk_LED0.Enabled = False
        Me.Chk_LED0.Location = New System.Drawing.Point(102, 36)
        Me.Chk_LED0.Name = "Chk_LED0"
        Me.Chk_LED0.Size = New System.Drawing.Size(30, 16)
        Me.Chk_LED0.TabIndex = 13
        Me.Chk_LED0.Text = "0"
        Me.Chk_LED0.UseVisualStyleBackColor = True
        '
        'Pnl_Indat4
        '
        Me.Pnl_Indat4.BackColor = System.Drawing.Color.Black
        Me.Pnl_Indat4.Location = New System.Drawing.Point(101, 50)
        Me.Pnl_Indat4.Name = "Pnl_Indat4"
        Me.Pnl_Indat4.Size = New System.Drawing.Size(23, 10)
        Me.Pnl_Indat4.TabIndex = 19
        '
        'Pnl_Indat5
        '
        Me.Pnl_Indat5.BackColor = System.Drawing.Color.Black
        Me.Pnl_Indat5.Location = New System.Drawing.Point(70, 50)
        Me.Pnl_Indat5.Name = "Pnl_Indat5"
        Me.Pnl_Indat5.Size = New System.Drawing.Size(23, 10)
        Me.Pnl_Indat5.TabIndex = 20
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Pnl_Indat3)
        Me.GroupBox1.Controls.Add(Me.Pnl_Indat2)
        Me.GroupBox1.Controls.Add(Me.Pnl_Indat1)
        Me.GroupBox1.Controls.Add(Me.Pnl_Indat0)
        Me.GroupBox1.Controls.Add(Me.Txt_ReadData)
        Me.GroupBox1.Controls.Add(Me.Pnl_Indat7)
        Me.GroupBox1.Controls.Add(Me.Pnl_Indat6)
        Me.GroupBox1.Controls.Add(Me.Pnl_Indat5)
        Me.GroupBox1.Controls.Add(Me.Pnl_Indat4)
        Me.GroupBox1.Location = New System.Drawing.Point(156, 69)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(136, 88)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Read Data"
        '
        'Pnl_Indat3
        '
        Me.Pnl_Indat3.BackColor = System.Drawing.Color.Black
        Me.Pnl_Indat3.Location = New System.Drawing.Point(8, 67)
        Me.Pnl_Indat3.Name = "Pnl_Indat3"
        Me.Pnl_Indat3.Size = New System.Drawing.Size(23, 10)
        Me.Pnl_Indat3.TabIndex = 26
        '
        'Pnl_Indat2
        '
        Me.Pnl_Indat2.BackColor = System.Drawing.Color.Black
        Me.Pnl_Indat2.Location = New System.Drawing.Point(39, 67)
        Me.Pnl_Indat2.Name = "Pnl_Indat2"
        Me.Pnl_Indat2.Size = New System.Drawing.Size(23, 10)
        Me.Pnl_Indat2.TabIndex = 25
        '
        'Pnl_Indat1
        '
        Me.Pnl_Indat1.BackColor = System.Drawing.Color.Black
        Me.Pnl_Indat1.Location = New System.Drawing.Point(70, 67)
        Me.Pnl_Indat1.Name = "Pnl_Indat1"
        Me.Pnl_Indat1.Size = New System.Drawing.Size(23, 10)
        Me.Pnl_Indat1.TabIndex = 24
        '
        'Pnl_Indat0
        '
        Me.Pnl_Indat0.BackColor = System.Drawing.Color.Black
        Me.Pnl_Indat0.Location = New System.Drawing.Point(101, 67)
        Me.Pnl_Indat0.Name = "Pnl_Indat0"
        Me.Pnl_Indat0.Size = New System.Drawing.Size(23, 10)
        Me.Pnl_Indat0.TabIndex = 23
        '
        'Pnl_Indat7
        '
        Me.Pnl_Indat7.BackColor = System.Drawing.Color.Black
        Me.Pnl_Indat7.Location = New System.Drawing.Point(8, 50)
        Me.Pnl_Indat7.Name = "Pnl_Indat7"
        Me.Pnl_Indat7.Size = New System.Drawing.Size(23, 10)
        Me.Pnl_Indat7.TabIndex = 22
        '
        'Pnl_Indat6
        '
        Me.Pnl_Indat6.BackColor = System.Drawing.Color.Black
        Me.Pnl_Indat6.Location = New System.Drawing.Point(39, 50)
        Me.Pnl_Indat6.Name = "Pnl_Indat6"
        Me.Pnl_Indat6.Size = New System.Drawing.Size(23, 10)
        Me.Pnl_Indat6.TabIndex = 21
        '
        'FrmMain
        '
        Me.ClientSize = New System.Drawing.Size(320, 188)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GB_LED)
        Me.Controls.Add(Me.Lst_ID)
        Me.Controls.Add(Me.cmdFindDevice)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(21, 28)
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "LPC1343 HID TEST"
        Me.GB_LED.ResumeLayout(False)
        Me.GB_LED.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
