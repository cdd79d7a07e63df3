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
        Me.hoursTextBox = New System.Windows.Forms.TextBox
        Me.rateTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.iterationsTextBox = New System.Windows.Forms.TextBox
        Me.runButton = New System.Windows.Forms.Button
        Me.resultsTextBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.calculationComboBox = New System.Windows.Forms.ComboBox
        Me.runConfiguredButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'hoursTextBox
        '
        Me.hoursTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hoursTextBox.Location = New System.Drawing.Point(79, 13)
        Me.hoursTextBox.Name = "hoursTextBox"
        Me.hoursTextBox.Size = New System.Drawing.Size(193, 20)
        Me.hoursTextBox.TabIndex = 0
        Me.hoursTextBox.Text = "100"
        '
        'rateTextBox
        '
        Me.rateTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rateTextBox.Location = New System.Drawing.Point(79, 40)
        Me.rateTextBox.Name = "rateTextBox"
        Me.rateTextBox.Size = New System.Drawing.Size(193, 20)
        Me.rateTextBox.TabIndex = 1
        Me.rateTextBox.Text = "50"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Hours"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Rate"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Iterations"
        '
        'iterationsTextBox
        '
        Me.iterationsTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.iterationsTextBox.Location = New System.Drawing.Point(79, 109)
        Me.iterationsTextBox.Name = "iterationsTextBox"
        Me.iterationsTextBox.Size = New System.Drawing.Size(193, 20)
        Me.iterationsTextBox.TabIndex = 4
        Me.iterationsTextBox.Text = "1"
        '
        'runButton
        '
        Me.runButton.Location = New System.Drawing.Point(15, 135)
        Me.runButton.Name = "runButton"
        Me.runButton.Size = New System.Drawing.Size(125, 23)
        Me.runButton.TabIndex = 6
        Me.runButton.Text = "Run Selected"
        Me.runButton.UseVisualStyleBackColor = True
        '
        'resultsTextBox
        '
        Me.resultsTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resultsTextBox.Location = New System.Drawing.Point(15, 164)
        Me.resultsTextBox.Multiline = True
        Me.resultsTextBox.Name = "resultsTextBox"
        Me.resultsTextBox.Size = New System.Drawing.Size(256, 84)
        Me.resultsTextBox.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Calculation"
        '
        'calculationComboBox
        '
        Me.calculationComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.calculationComboBox.FormattingEnabled = True
        Me.calculationComboBox.Location = New System.Drawing.Point(79, 67)
        Me.calculationComboBox.Name = "calculationComboBox"
        Me.calculationComboBox.Size = New System.Drawing.Size(192, 21)
        Me.calculationComboBox.TabIndex = 9
        '
        'runConfiguredButton
        '
        Me.runConfiguredButton.Location = New System.Drawing.Point(147, 135)
        Me.runConfiguredButton.Name = "runConfiguredButton"
        Me.runConfiguredButton.Size = New System.Drawing.Size(125, 23)
        Me.runConfiguredButton.TabIndex = 10
        Me.runConfiguredButton.Text = "Run Configured"
        Me.runConfiguredButton.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 264)
        Me.Controls.Add(Me.runConfiguredButton)
        Me.Controls.Add(Me.calculationComboBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.resultsTextBox)
        Me.Controls.Add(Me.runButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.iterationsTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.rateTextBox)
        Me.Controls.Add(Me.hoursTextBox)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents hoursTextBox As System.Windows.Forms.TextBox
    Friend WithEvents rateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents iterationsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents runButton As System.Windows.Forms.Button
    Friend WithEvents resultsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents calculationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents runConfiguredButton As System.Windows.Forms.Button

End Class
