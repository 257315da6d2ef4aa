<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnWritePower = New System.Windows.Forms.Button()
        Me.btnReadPower = New System.Windows.Forms.Button()
        Me.btnWriteSafe = New System.Windows.Forms.Button()
        Me.btnReadSafe = New System.Windows.Forms.Button()
        Me.txtCurrentCH = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.btnGetWDT = New System.Windows.Forms.Button()
        Me.btnCfgWDT = New System.Windows.Forms.Button()
        Me.btnResetWDT = New System.Windows.Forms.Button()
        Me.txtRead = New System.Windows.Forms.TextBox()
        Me.labWDTTimeout = New System.Windows.Forms.Label()
        Me.txtbWDTTimeout = New System.Windows.Forms.TextBox()
        Me.btnRefreshWDT = New System.Windows.Forms.Button()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnWrite = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.txtTotalCH = New System.Windows.Forms.TextBox()
        Me.cmbSlot = New System.Windows.Forms.ComboBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnWritePower
        '
        Me.btnWritePower.Location = New System.Drawing.Point(276, 54)
        Me.btnWritePower.Name = "btnWritePower"
        Me.btnWritePower.Size = New System.Drawing.Size(166, 37)
        Me.btnWritePower.TabIndex = 102
        Me.btnWritePower.Text = "Write PowerOn ValueAO"
        '
        'btnReadPower
        '
        Me.btnReadPower.Location = New System.Drawing.Point(276, 11)
        Me.btnReadPower.Name = "btnReadPower"
        Me.btnReadPower.Size = New System.Drawing.Size(166, 37)
        Me.btnReadPower.TabIndex = 101
        Me.btnReadPower.Text = "Read PowerOn ValueAO"
        '
        'btnWriteSafe
        '
        Me.btnWriteSafe.Location = New System.Drawing.Point(276, 177)
        Me.btnWriteSafe.Name = "btnWriteSafe"
        Me.btnWriteSafe.Size = New System.Drawing.Size(166, 37)
        Me.btnWriteSafe.TabIndex = 100
        Me.btnWriteSafe.Text = "Write Safe ValueAO"
        '
        'btnReadSafe
        '
        Me.btnReadSafe.Location = New System.Drawing.Point(276, 134)
        Me.btnReadSafe.Name = "btnReadSafe"
        Me.btnReadSafe.Size = New System.Drawing.Size(166, 37)
        Me.btnReadSafe.TabIndex = 99
        Me.btnReadSafe.Text = "Read Safe ValueAO"
        '
        'txtCurrentCH
        '
        Me.txtCurrentCH.Location = New System.Drawing.Point(138, 93)
        Me.txtCurrentCH.Name = "txtCurrentCH"
        Me.txtCurrentCH.Size = New System.Drawing.Size(118, 23)
        Me.txtCurrentCH.TabIndex = 98
        Me.txtCurrentCH.Text = "0"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(10, 92)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(113, 25)
        Me.label4.Text = "Current Channel"
        '
        'btnGetWDT
        '
        Me.btnGetWDT.Location = New System.Drawing.Point(138, 378)
        Me.btnGetWDT.Name = "btnGetWDT"
        Me.btnGetWDT.Size = New System.Drawing.Size(118, 37)
        Me.btnGetWDT.TabIndex = 97
        Me.btnGetWDT.Text = "Get WDT Config"
        '
        'btnCfgWDT
        '
        Me.btnCfgWDT.Location = New System.Drawing.Point(10, 378)
        Me.btnCfgWDT.Name = "btnCfgWDT"
        Me.btnCfgWDT.Size = New System.Drawing.Size(118, 37)
        Me.btnCfgWDT.TabIndex = 96
        Me.btnCfgWDT.Text = "Config WDT"
        '
        'btnResetWDT
        '
        Me.btnResetWDT.Location = New System.Drawing.Point(10, 423)
        Me.btnResetWDT.Name = "btnResetWDT"
        Me.btnResetWDT.Size = New System.Drawing.Size(118, 37)
        Me.btnResetWDT.TabIndex = 95
        Me.btnResetWDT.Text = "Reset WDT"
        '
        'txtRead
        '
        Me.txtRead.Location = New System.Drawing.Point(10, 175)
        Me.txtRead.Multiline = True
        Me.txtRead.Name = "txtRead"
        Me.txtRead.Size = New System.Drawing.Size(246, 37)
        Me.txtRead.TabIndex = 94
        '
        'labWDTTimeout
        '
        Me.labWDTTimeout.Location = New System.Drawing.Point(10, 323)
        Me.labWDTTimeout.Name = "labWDTTimeout"
        Me.labWDTTimeout.Size = New System.Drawing.Size(125, 25)
        Me.labWDTTimeout.Text = "WTDTimeout (0.1s)"
        '
        'txtbWDTTimeout
        '
        Me.txtbWDTTimeout.Location = New System.Drawing.Point(138, 322)
        Me.txtbWDTTimeout.Name = "txtbWDTTimeout"
        Me.txtbWDTTimeout.Size = New System.Drawing.Size(113, 23)
        Me.txtbWDTTimeout.TabIndex = 93
        Me.txtbWDTTimeout.Text = "50"
        '
        'btnRefreshWDT
        '
        Me.btnRefreshWDT.Location = New System.Drawing.Point(138, 423)
        Me.btnRefreshWDT.Name = "btnRefreshWDT"
        Me.btnRefreshWDT.Size = New System.Drawing.Size(118, 37)
        Me.btnRefreshWDT.TabIndex = 92
        Me.btnRefreshWDT.Text = "Refresh WTD"
        '
        'btnRead
        '
        Me.btnRead.Location = New System.Drawing.Point(138, 225)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(118, 37)
        Me.btnRead.TabIndex = 91
        Me.btnRead.Text = "Read AO"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(10, 268)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(118, 37)
        Me.btnClear.TabIndex = 90
        Me.btnClear.Text = "Clear"
        '
        'btnWrite
        '
        Me.btnWrite.Location = New System.Drawing.Point(10, 225)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(118, 37)
        Me.btnWrite.TabIndex = 89
        Me.btnWrite.Text = "Write AO"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(138, 134)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(118, 23)
        Me.txtValue.TabIndex = 88
        Me.txtValue.Text = "1.23"
        '
        'txtTotalCH
        '
        Me.txtTotalCH.Location = New System.Drawing.Point(138, 52)
        Me.txtTotalCH.Name = "txtTotalCH"
        Me.txtTotalCH.Size = New System.Drawing.Size(118, 23)
        Me.txtTotalCH.TabIndex = 87
        Me.txtTotalCH.Text = "4"
        '
        'cmbSlot
        '
        Me.cmbSlot.Items.Add("0")
        Me.cmbSlot.Items.Add("1")
        Me.cmbSlot.Items.Add("2")
        Me.cmbSlot.Items.Add("3")
        Me.cmbSlot.Items.Add("4")
        Me.cmbSlot.Items.Add("5")
        Me.cmbSlot.Items.Add("6")
        Me.cmbSlot.Items.Add("7")
        Me.cmbSlot.Location = New System.Drawing.Point(138, 11)
        Me.cmbSlot.Name = "cmbSlot"
        Me.cmbSlot.Size = New System.Drawing.Size(118, 23)
        Me.cmbSlot.TabIndex = 86
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(10, 133)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(113, 25)
        Me.label3.Text = "AO Value(folat)"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(10, 51)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(96, 25)
        Me.label2.Text = "Total Channels"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(10, 10)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(81, 25)
        Me.label1.Text = "Slot"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0F, 96.0F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(454, 472)
        Me.Controls.Add(Me.btnWritePower)
        Me.Controls.Add(Me.btnReadPower)
        Me.Controls.Add(Me.btnWriteSafe)
        Me.Controls.Add(Me.btnReadSafe)
        Me.Controls.Add(Me.txtCurrentCH)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.btnGetWDT)
        Me.Controls.Add(Me.btnCfgWDT)
        Me.Controls.Add(Me.btnResetWDT)
        Me.Controls.Add(Me.txtRead)
        Me.Controls.Add(Me.labWDTTimeout)
        Me.Controls.Add(Me.txtbWDTTimeout)
        Me.Controls.Add(Me.btnRefreshWDT)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnWrite)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.txtTotalCH)
        Me.Controls.Add(Me.cmbSlot)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Name = "Form1"
        Me.Text = "87k_ao_poweron_safe"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents btnWritePower As System.Windows.Forms.Button
    Private WithEvents btnReadPower As System.Windows.Forms.Button
    Private WithEvents btnWriteSafe As System.Windows.Forms.Button
    Private WithEvents btnReadSafe As System.Windows.Forms.Button
    Private WithEvents txtCurrentCH As System.Windows.Forms.TextBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents btnGetWDT As System.Windows.Forms.Button
    Private WithEvents btnCfgWDT As System.Windows.Forms.Button
    Private WithEvents btnResetWDT As System.Windows.Forms.Button
    Private WithEvents txtRead As System.Windows.Forms.TextBox
    Private WithEvents labWDTTimeout As System.Windows.Forms.Label
    Private WithEvents txtbWDTTimeout As System.Windows.Forms.TextBox
    Private WithEvents btnRefreshWDT As System.Windows.Forms.Button
    Private WithEvents btnRead As System.Windows.Forms.Button
    Private WithEvents btnClear As System.Windows.Forms.Button
    Private WithEvents btnWrite As System.Windows.Forms.Button
    Private WithEvents txtValue As System.Windows.Forms.TextBox
    Private WithEvents txtTotalCH As System.Windows.Forms.TextBox
    Private WithEvents cmbSlot As System.Windows.Forms.ComboBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label

End Class
