<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectDevices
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
        Me.lblLocations1 = New System.Windows.Forms.Label()
        Me.lstLocations1 = New System.Windows.Forms.CheckedListBox()
        Me.lblLocations2 = New System.Windows.Forms.Label()
        Me.lstLocations2 = New System.Windows.Forms.CheckedListBox()
        Me.lblDevices = New System.Windows.Forms.Label()
        Me.lstDevices = New System.Windows.Forms.CheckedListBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblLocations1
        '
        Me.lblLocations1.AutoSize = True
        Me.lblLocations1.Location = New System.Drawing.Point(24, 16)
        Me.lblLocations1.Name = "lblLocations1"
        Me.lblLocations1.Size = New System.Drawing.Size(100, 25)
        Me.lblLocations1.TabIndex = 0
        Me.lblLocations1.Text = "Location"
        '
        'lstLocations1
        '
        Me.lstLocations1.CheckOnClick = True
        Me.lstLocations1.FormattingEnabled = True
        Me.lstLocations1.Location = New System.Drawing.Point(24, 48)
        Me.lstLocations1.Name = "lstLocations1"
        Me.lstLocations1.Sorted = True
        Me.lstLocations1.Size = New System.Drawing.Size(324, 500)
        Me.lstLocations1.TabIndex = 1
        '
        'lblLocations2
        '
        Me.lblLocations2.AutoSize = True
        Me.lblLocations2.Location = New System.Drawing.Point(360, 16)
        Me.lblLocations2.Name = "lblLocations2"
        Me.lblLocations2.Size = New System.Drawing.Size(100, 25)
        Me.lblLocations2.TabIndex = 2
        Me.lblLocations2.Text = "Location2"
        '
        'lstLocations2
        '
        Me.lstLocations2.CheckOnClick = True
        Me.lstLocations2.FormattingEnabled = True
        Me.lstLocations2.Location = New System.Drawing.Point(360, 48)
        Me.lstLocations2.Name = "lstLocations2"
        Me.lstLocations2.Sorted = True
        Me.lstLocations2.Size = New System.Drawing.Size(324, 500)
        Me.lstLocations2.TabIndex = 3
        '
        'lblDevices
        '
        Me.lblDevices.AutoSize = True
        Me.lblDevices.Location = New System.Drawing.Point(696, 16)
        Me.lblDevices.Name = "lblDevices"
        Me.lblDevices.Size = New System.Drawing.Size(100, 25)
        Me.lblDevices.TabIndex = 4
        Me.lblDevices.Text = "Devices"
        '
        'lstDevices
        '
        Me.lstDevices.CheckOnClick = True
        Me.lstDevices.FormattingEnabled = True
        Me.lstDevices.Location = New System.Drawing.Point(696, 48)
        Me.lstDevices.Name = "lstDevices"
        Me.lstDevices.Sorted = True
        Me.lstDevices.Size = New System.Drawing.Size(600, 500)
        Me.lstDevices.TabIndex = 5
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(24, 564)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(183, 40)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'frmSelectDevices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1320, 620)
        Me.Controls.Add(Me.lblLocations1)
        Me.Controls.Add(Me.lstLocations1)
        Me.Controls.Add(Me.lblLocations2)
        Me.Controls.Add(Me.lstLocations2)
        Me.Controls.Add(Me.lblDevices)
        Me.Controls.Add(Me.lstDevices)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "frmSelectDevices"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "cyveRia Filter Devices"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblLocations1 As System.Windows.Forms.Label
    Friend WithEvents lstLocations1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblLocations2 As System.Windows.Forms.Label
    Friend WithEvents lstLocations2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblDevices As System.Windows.Forms.Label
    Friend WithEvents lstDevices As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
