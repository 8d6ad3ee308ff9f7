<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Form_perlambda
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txt_output = New System.Windows.Forms.TextBox
        Me.cmd_diff = New System.Windows.Forms.Button
        Me.cmd_simplify = New System.Windows.Forms.Button
        Me.txt_input = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.bideg_output = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txt_output
        '
        Me.txt_output.AcceptsReturn = True
        Me.txt_output.AutoSize = False
        Me.txt_output.BackColor = System.Drawing.SystemColors.Window
        Me.txt_output.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_output.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_output.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_output.Location = New System.Drawing.Point(8, 152)
        Me.txt_output.MaxLength = 0
        Me.txt_output.Multiline = True
        Me.txt_output.Name = "txt_output"
        Me.txt_output.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_output.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txt_output.Size = New System.Drawing.Size(304, 49)
        Me.txt_output.TabIndex = 4
        Me.txt_output.Text = ""
        Me.txt_output.WordWrap = False
        '
        'cmd_diff
        '
        Me.cmd_diff.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_diff.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_diff.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_diff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_diff.Location = New System.Drawing.Point(184, 88)
        Me.cmd_diff.Name = "cmd_diff"
        Me.cmd_diff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd_diff.Size = New System.Drawing.Size(129, 33)
        Me.cmd_diff.TabIndex = 3
        Me.cmd_diff.Text = "Compute Differential"
        '
        'cmd_simplify
        '
        Me.cmd_simplify.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_simplify.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmd_simplify.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_simplify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_simplify.Location = New System.Drawing.Point(8, 88)
        Me.cmd_simplify.Name = "cmd_simplify"
        Me.cmd_simplify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmd_simplify.Size = New System.Drawing.Size(121, 33)
        Me.cmd_simplify.TabIndex = 2
        Me.cmd_simplify.Text = "Simplify"
        '
        'txt_input
        '
        Me.txt_input.AcceptsReturn = True
        Me.txt_input.AutoSize = False
        Me.txt_input.BackColor = System.Drawing.SystemColors.Window
        Me.txt_input.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txt_input.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_input.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txt_input.Location = New System.Drawing.Point(8, 32)
        Me.txt_input.MaxLength = 0
        Me.txt_input.Multiline = True
        Me.txt_input.Name = "txt_input"
        Me.txt_input.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_input.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txt_input.Size = New System.Drawing.Size(304, 49)
        Me.txt_input.TabIndex = 0
        Me.txt_input.Text = ""
        Me.txt_input.WordWrap = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(281, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Output"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(40, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Input"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(192, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Bidegree"
        '
        'bideg_output
        '
        Me.bideg_output.Location = New System.Drawing.Point(248, 8)
        Me.bideg_output.Name = "bideg_output"
        Me.bideg_output.Size = New System.Drawing.Size(64, 20)
        Me.bideg_output.TabIndex = 8
        Me.bideg_output.Text = ""
        '
        'Form_perlambda
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 213)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.bideg_output, Me.txt_output, Me.cmd_diff, Me.cmd_simplify, Me.txt_input, Me.Label2, Me.Label1})
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(207, 136)
        Me.Name = "Form_perlambda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents bideg_output As System.Windows.Forms.TextBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txt_input As System.Windows.Forms.TextBox
    Public WithEvents cmd_simplify As System.Windows.Forms.Button
    Public WithEvents txt_output As System.Windows.Forms.TextBox
    Public WithEvents cmd_diff As System.Windows.Forms.Button
#End Region
End Class
