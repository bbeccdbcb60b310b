Option Strict Off
Option Explicit On
Partial Class EndUser_Window
	Inherits System.Windows.Forms.Form
	Public WithEvents vPos_decrement As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents vPos_increment As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents hPos_scroll As Microsoft.VisualBasic.Compatibility.VB6.HScrollBarArray
	Private WithEvents _Box_0 As System.Windows.Forms.PictureBox
	Public WithEvents hPos_increment As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents hPos_decrement As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents Box As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
	Public WithEvents vPos_scroll As Microsoft.VisualBasic.Compatibility.VB6.VScrollBarArray
	
	
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents StartStopButton As System.Windows.Forms.Button
	Public WithEvents _vPos_increment_0 As System.Windows.Forms.Button
	Public WithEvents _vPos_scroll_0 As System.Windows.Forms.VScrollBar
	Public WithEvents _hPos_decrement_0 As System.Windows.Forms.Button
	Public WithEvents _hPos_increment_0 As System.Windows.Forms.Button
	Public WithEvents _vPos_decrement_0 As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents Save_button As System.Windows.Forms.Button
	Public WithEvents load_button As System.Windows.Forms.Button
	Public WithEvents _hPos_scroll_0 As System.Windows.Forms.HScrollBar
	Public WithEvents Help_button As System.Windows.Forms.Button
	Public WithEvents Setup_Button As System.Windows.Forms.Button
	Public WithEvents Exit_button As System.Windows.Forms.Button
	Public WithEvents Print_button As System.Windows.Forms.Button
	Public WithEvents Channels_Button As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me._hPos_scroll_0 = New System.Windows.Forms.HScrollBar
        Me.Help_button = New System.Windows.Forms.Button
        Me.Exit_button = New System.Windows.Forms.Button
        Me.Print_button = New System.Windows.Forms.Button
        Me.Channels_Button = New System.Windows.Forms.Button
        Me.Setup_Button = New System.Windows.Forms.Button
        Me.load_button = New System.Windows.Forms.Button
        Me.Save_button = New System.Windows.Forms.Button
        Me.StartStopButton = New System.Windows.Forms.Button
        Me._vPos_decrement_0 = New System.Windows.Forms.Button
        Me._hPos_increment_0 = New System.Windows.Forms.Button
        Me._hPos_decrement_0 = New System.Windows.Forms.Button
        Me._vPos_scroll_0 = New System.Windows.Forms.VScrollBar
        Me._Box_0 = New System.Windows.Forms.PictureBox
        Me._vPos_increment_0 = New System.Windows.Forms.Button
        Me.Box = New Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray(Me.components)
        Me.hPos_decrement = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.hPos_increment = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.hPos_scroll = New Microsoft.VisualBasic.Compatibility.VB6.HScrollBarArray(Me.components)
        Me.vPos_decrement = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.vPos_increment = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.vPos_scroll = New Microsoft.VisualBasic.Compatibility.VB6.VScrollBarArray(Me.components)
        CType(Me.Box, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hPos_decrement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hPos_increment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hPos_scroll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vPos_decrement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vPos_increment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vPos_scroll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_hPos_scroll_0
        '
        Me._hPos_scroll_0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._hPos_scroll_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.hPos_scroll.SetIndex(Me._hPos_scroll_0, CType(0, Short))
        Me._hPos_scroll_0.LargeChange = 5000
        Me._hPos_scroll_0.Location = New System.Drawing.Point(0, 554)
        Me._hPos_scroll_0.Maximum = 37766
        Me._hPos_scroll_0.Name = "_hPos_scroll_0"
        Me._hPos_scroll_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._hPos_scroll_0.Size = New System.Drawing.Size(680, 18)
        Me._hPos_scroll_0.SmallChange = 1000
        Me._hPos_scroll_0.TabIndex = 1
        Me._hPos_scroll_0.TabStop = True
        '
        'Help_button
        '
        Me.Help_button.BackColor = System.Drawing.SystemColors.Control
        Me.Help_button.Cursor = System.Windows.Forms.Cursors.Default
        Me.Help_button.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Help_button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Help_button.Location = New System.Drawing.Point(472, 0)
        Me.Help_button.Name = "Help_button"
        Me.Help_button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help_button.Size = New System.Drawing.Size(81, 25)
        Me.Help_button.TabIndex = 14
        Me.Help_button.Text = "Help"
        '
        'Exit_button
        '
        Me.Exit_button.BackColor = System.Drawing.SystemColors.Control
        Me.Exit_button.Cursor = System.Windows.Forms.Cursors.Default
        Me.Exit_button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Exit_button.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Exit_button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Exit_button.Location = New System.Drawing.Point(552, 0)
        Me.Exit_button.Name = "Exit_button"
        Me.Exit_button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Exit_button.Size = New System.Drawing.Size(81, 25)
        Me.Exit_button.TabIndex = 10
        Me.Exit_button.Text = "Exit"
        '
        'Print_button
        '
        Me.Print_button.BackColor = System.Drawing.SystemColors.Control
        Me.Print_button.Cursor = System.Windows.Forms.Cursors.Default
        Me.Print_button.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Print_button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Print_button.Location = New System.Drawing.Point(392, 0)
        Me.Print_button.Name = "Print_button"
        Me.Print_button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Print_button.Size = New System.Drawing.Size(81, 25)
        Me.Print_button.TabIndex = 9
        Me.Print_button.Text = "Print"
        '
        'Channels_Button
        '
        Me.Channels_Button.BackColor = System.Drawing.SystemColors.Control
        Me.Channels_Button.Cursor = System.Windows.Forms.Cursors.Default
        Me.Channels_Button.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Channels_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Channels_Button.Location = New System.Drawing.Point(152, 0)
        Me.Channels_Button.Name = "Channels_Button"
        Me.Channels_Button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Channels_Button.Size = New System.Drawing.Size(81, 25)
        Me.Channels_Button.TabIndex = 13
        Me.Channels_Button.Text = "Channels"
        '
        'Setup_Button
        '
        Me.Setup_Button.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_Button.Cursor = System.Windows.Forms.Cursors.Default
        Me.Setup_Button.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Setup_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Setup_Button.Location = New System.Drawing.Point(72, 0)
        Me.Setup_Button.Name = "Setup_Button"
        Me.Setup_Button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Setup_Button.Size = New System.Drawing.Size(81, 25)
        Me.Setup_Button.TabIndex = 7
        Me.Setup_Button.Text = "Setup"
        '
        'load_button
        '
        Me.load_button.BackColor = System.Drawing.SystemColors.Control
        Me.load_button.Cursor = System.Windows.Forms.Cursors.Default
        Me.load_button.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.load_button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.load_button.Location = New System.Drawing.Point(232, 0)
        Me.load_button.Name = "load_button"
        Me.load_button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.load_button.Size = New System.Drawing.Size(81, 25)
        Me.load_button.TabIndex = 12
        Me.load_button.Text = "Load"
        '
        'Save_button
        '
        Me.Save_button.BackColor = System.Drawing.SystemColors.Control
        Me.Save_button.Cursor = System.Windows.Forms.Cursors.Default
        Me.Save_button.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Save_button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Save_button.Location = New System.Drawing.Point(312, 0)
        Me.Save_button.Name = "Save_button"
        Me.Save_button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Save_button.Size = New System.Drawing.Size(81, 25)
        Me.Save_button.TabIndex = 11
        Me.Save_button.Text = "Save"
        '
        'StartStopButton
        '
        Me.StartStopButton.BackColor = System.Drawing.SystemColors.Control
        Me.StartStopButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.StartStopButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartStopButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StartStopButton.Name = "StartStopButton"
        Me.StartStopButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartStopButton.Size = New System.Drawing.Size(73, 25)
        Me.StartStopButton.TabIndex = 8
        Me.StartStopButton.Text = "Start"
        '
        '_vPos_decrement_0
        '
        Me._vPos_decrement_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._vPos_decrement_0.BackColor = System.Drawing.SystemColors.Control
        Me._vPos_decrement_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._vPos_decrement_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._vPos_decrement_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.vPos_decrement.SetIndex(Me._vPos_decrement_0, CType(0, Short))
        Me._vPos_decrement_0.Location = New System.Drawing.Point(727, 40)
        Me._vPos_decrement_0.Name = "_vPos_decrement_0"
        Me._vPos_decrement_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._vPos_decrement_0.Size = New System.Drawing.Size(17, 17)
        Me._vPos_decrement_0.TabIndex = 6
        Me._vPos_decrement_0.Text = "--"
        '
        '_hPos_increment_0
        '
        Me._hPos_increment_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._hPos_increment_0.BackColor = System.Drawing.SystemColors.Control
        Me._hPos_increment_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._hPos_increment_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._hPos_increment_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hPos_increment.SetIndex(Me._hPos_increment_0, CType(0, Short))
        Me._hPos_increment_0.Location = New System.Drawing.Point(703, 554)
        Me._hPos_increment_0.Name = "_hPos_increment_0"
        Me._hPos_increment_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._hPos_increment_0.Size = New System.Drawing.Size(25, 18)
        Me._hPos_increment_0.TabIndex = 4
        Me._hPos_increment_0.Text = ">"
        '
        '_hPos_decrement_0
        '
        Me._hPos_decrement_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._hPos_decrement_0.BackColor = System.Drawing.SystemColors.Control
        Me._hPos_decrement_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._hPos_decrement_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._hPos_decrement_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.hPos_decrement.SetIndex(Me._hPos_decrement_0, CType(0, Short))
        Me._hPos_decrement_0.Location = New System.Drawing.Point(679, 554)
        Me._hPos_decrement_0.Name = "_hPos_decrement_0"
        Me._hPos_decrement_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._hPos_decrement_0.Size = New System.Drawing.Size(25, 18)
        Me._hPos_decrement_0.TabIndex = 3
        Me._hPos_decrement_0.Text = "<"
        '
        '_vPos_scroll_0
        '
        Me._vPos_scroll_0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._vPos_scroll_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.vPos_scroll.SetIndex(Me._vPos_scroll_0, CType(0, Short))
        Me._vPos_scroll_0.LargeChange = 5000
        Me._vPos_scroll_0.Location = New System.Drawing.Point(727, 56)
        Me._vPos_scroll_0.Maximum = 37766
        Me._vPos_scroll_0.Name = "_vPos_scroll_0"
        Me._vPos_scroll_0.Size = New System.Drawing.Size(17, 499)
        Me._vPos_scroll_0.SmallChange = 1000
        Me._vPos_scroll_0.TabIndex = 2
        Me._vPos_scroll_0.TabStop = True
        '
        '_Box_0
        '
        Me._Box_0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._Box_0.BackColor = System.Drawing.Color.White
        Me._Box_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._Box_0.Cursor = System.Windows.Forms.Cursors.Cross
        Me._Box_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Box_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Box.SetIndex(Me._Box_0, CType(0, Short))
        Me._Box_0.Location = New System.Drawing.Point(0, 24)
        Me._Box_0.Name = "_Box_0"
        Me._Box_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Box_0.Size = New System.Drawing.Size(728, 531)
        Me._Box_0.TabIndex = 0
        Me._Box_0.TabStop = False
        '
        '_vPos_increment_0
        '
        Me._vPos_increment_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._vPos_increment_0.BackColor = System.Drawing.SystemColors.Control
        Me._vPos_increment_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._vPos_increment_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._vPos_increment_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.vPos_increment.SetIndex(Me._vPos_increment_0, CType(0, Short))
        Me._vPos_increment_0.Location = New System.Drawing.Point(727, 24)
        Me._vPos_increment_0.Name = "_vPos_increment_0"
        Me._vPos_increment_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._vPos_increment_0.Size = New System.Drawing.Size(17, 17)
        Me._vPos_increment_0.TabIndex = 5
        Me._vPos_increment_0.Text = "+"
        '
        'EndUser_Window
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.Exit_button
        Me.ClientSize = New System.Drawing.Size(742, 570)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me._hPos_scroll_0, Me.Help_button, Me.Exit_button, Me.Print_button, Me.Channels_Button, Me.Setup_Button, Me.load_button, Me.Save_button, Me.StartStopButton, Me._vPos_decrement_0, Me._hPos_increment_0, Me._hPos_decrement_0, Me._vPos_scroll_0, Me._Box_0, Me._vPos_increment_0})
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.MaximumSize = New System.Drawing.Size(10000, 10000)
        Me.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Name = "EndUser_Window"
        Me.ShowInTaskbar = False
        Me.Text = "instruNet Instrument"
        CType(Me.Box, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hPos_decrement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hPos_increment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hPos_scroll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vPos_decrement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vPos_increment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vPos_scroll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
