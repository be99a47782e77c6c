Partial Class ProductionTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdExitTest As System.Windows.Forms.Button
    Friend WithEvents cmdStartTest As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pbTestBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ProductionTest))
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdExitTest = New System.Windows.Forms.Button
        Me.cmdStartTest = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pbTestBar = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(328, 72)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Pressing 'Start Production Test' starts an internal test that runs through the t" & _
            "hree primary colors (Red, Green, Blue) and then through the three modes of VPRG " & _
            "(0, 3.3V, 22V).  This cycle runs through twice and then the board will return to i" & _
            "t's normal operating mode."
        '
        'cmdExitTest
        '
        Me.cmdExitTest.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExitTest.Location = New System.Drawing.Point(16, 136)
        Me.cmdExitTest.Name = "cmdExitTest"
        Me.cmdExitTest.Size = New System.Drawing.Size(160, 24)
        Me.cmdExitTest.TabIndex = 2
        Me.cmdExitTest.Text = "Exit Production Test Mode"
        '
        'cmdStartTest
        '
        Me.cmdStartTest.Location = New System.Drawing.Point(192, 136)
        Me.cmdStartTest.Name = "cmdStartTest"
        Me.cmdStartTest.Size = New System.Drawing.Size(160, 24)
        Me.cmdStartTest.TabIndex = 1
        Me.cmdStartTest.Text = "Start Production Test"
        '
        'pbTestBar
        '
        Me.pbTestBar.Location = New System.Drawing.Point(16, 112)
        Me.pbTestBar.Maximum = 5
        Me.pbTestBar.Name = "pbTestBar"
        Me.pbTestBar.Size = New System.Drawing.Size(336, 16)
        Me.pbTestBar.Step = 1
        Me.pbTestBar.TabIndex = 3
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(24, 88)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(328, 16)
        Me.lblStatus.TabIndex = 4
        '
        'ProductionTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdExitTest
        Me.ClientSize = New System.Drawing.Size(368, 176)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.pbTestBar)
        Me.Controls.Add(Me.cmdStartTest)
        Me.Controls.Add(Me.cmdExitTest)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProductionTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Production Test Mode"
        Me.ResumeLayout(False)

    End Sub

End Class
