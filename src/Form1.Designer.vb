<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.DllTest1 = New System.Windows.Forms.Button()
        Me.UsernameEdit = New System.Windows.Forms.TextBox()
        Me.PasswdEdit = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LogTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'DllTest1
        '
        Me.DllTest1.Location = New System.Drawing.Point(12, 12)
        Me.DllTest1.Name = "DllTest1"
        Me.DllTest1.Size = New System.Drawing.Size(124, 29)
        Me.DllTest1.TabIndex = 2
        Me.DllTest1.Text = "FANselect.dll - Test"
        Me.DllTest1.UseVisualStyleBackColor = True
        '
        'UsernameEdit
        '
        Me.UsernameEdit.Location = New System.Drawing.Point(498, 6)
        Me.UsernameEdit.Name = "UsernameEdit"
        Me.UsernameEdit.Size = New System.Drawing.Size(109, 20)
        Me.UsernameEdit.TabIndex = 0
        Me.UsernameEdit.Text = "<enter>"
        '
        'PasswdEdit
        '
        Me.PasswdEdit.Location = New System.Drawing.Point(498, 28)
        Me.PasswdEdit.Name = "PasswdEdit"
        Me.PasswdEdit.Size = New System.Drawing.Size(109, 20)
        Me.PasswdEdit.TabIndex = 1
        Me.PasswdEdit.Text = "<enter>"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(437, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Username:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(439, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Password:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LogTextBox
        '
        Me.LogTextBox.Location = New System.Drawing.Point(16, 59)
        Me.LogTextBox.Multiline = True
        Me.LogTextBox.Name = "LogTextBox"
        Me.LogTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.LogTextBox.Size = New System.Drawing.Size(590, 489)
        Me.LogTextBox.TabIndex = 5
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 563)
        Me.Controls.Add(Me.LogTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PasswdEdit)
        Me.Controls.Add(Me.UsernameEdit)
        Me.Controls.Add(Me.DllTest1)
        Me.Name = "Form1"
        Me.Text = "FANselect.dll - Example"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DllTest1 As System.Windows.Forms.Button
    Friend WithEvents UsernameEdit As System.Windows.Forms.TextBox
    Friend WithEvents PasswdEdit As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LogTextBox As System.Windows.Forms.TextBox

End Class
