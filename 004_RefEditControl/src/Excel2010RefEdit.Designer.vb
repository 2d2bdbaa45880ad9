<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Excel2010RefEdit
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
    'Do not modifY it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AddressTextBox = New System.Windows.Forms.TextBox()
        Me.StateButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'AddressTextBox
        '
        Me.AddressTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddressTextBox.Location = New System.Drawing.Point(3, 3)
        Me.AddressTextBox.Multiline = True
        Me.AddressTextBox.Name = "txtAddress"
        Me.AddressTextBox.Size = New System.Drawing.Size(165, 20)
        Me.AddressTextBox.TabIndex = 1
        '
        'StateButton
        '
        Me.StateButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StateButton.Image = ResourceStrings.cw()
        Me.StateButton.Location = New System.Drawing.Point(169, 2)
        Me.StateButton.Name = "btnState"
        Me.StateButton.Size = New System.Drawing.Size(21, 23)
        Me.StateButton.TabIndex = 0
        Me.StateButton.Text = "..."
        Me.StateButton.UseVisualStyleBackColor = True
        '
        'Excel2010RefEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AddressTextBox)
        Me.Controls.Add(Me.StateButton)
        Me.Name = "Excel2010RefEdit"
        Me.Size = New System.Drawing.Size(195, 27)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StateButton As System.Windows.Forms.Button
    Friend WithEvents AddressTextBox As System.Windows.Forms.TextBox

End Class
