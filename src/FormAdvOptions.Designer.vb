<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAdvOptions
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
        Me.MinTelemPIUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MaxTelemPIUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MinutesSinceIDUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DoneButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PI_div_2UpDown = New System.Windows.Forms.NumericUpDown()
        Me.LatLonNSEW = New System.Windows.Forms.RadioButton()
        Me.LatLonPM = New System.Windows.Forms.RadioButton()
        Me.NumericUpDownTolerance = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ConfidenceUpDown = New System.Windows.Forms.NumericUpDown()
        CType(Me.MinTelemPIUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxTelemPIUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinutesSinceIDUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PI_div_2UpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownTolerance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConfidenceUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MinTelemPIUpDown
        '
        Me.MinTelemPIUpDown.Location = New System.Drawing.Point(42, 30)
        Me.MinTelemPIUpDown.Maximum = New Decimal(New Integer() {860, 0, 0, 0})
        Me.MinTelemPIUpDown.Minimum = New Decimal(New Integer() {540, 0, 0, 0})
        Me.MinTelemPIUpDown.Name = "MinTelemPIUpDown"
        Me.MinTelemPIUpDown.Size = New System.Drawing.Size(65, 20)
        Me.MinTelemPIUpDown.TabIndex = 0
        Me.MinTelemPIUpDown.Value = New Decimal(New Integer() {549, 0, 0, 0})
        '
        'MaxTelemPIUpDown
        '
        Me.MaxTelemPIUpDown.Location = New System.Drawing.Point(42, 56)
        Me.MaxTelemPIUpDown.Maximum = New Decimal(New Integer() {860, 0, 0, 0})
        Me.MaxTelemPIUpDown.Minimum = New Decimal(New Integer() {540, 0, 0, 0})
        Me.MaxTelemPIUpDown.Name = "MaxTelemPIUpDown"
        Me.MaxTelemPIUpDown.Size = New System.Drawing.Size(65, 20)
        Me.MaxTelemPIUpDown.TabIndex = 1
        Me.MaxTelemPIUpDown.Value = New Decimal(New Integer() {851, 0, 0, 0})
        '
        'MinutesSinceIDUpDown
        '
        Me.MinutesSinceIDUpDown.Location = New System.Drawing.Point(42, 82)
        Me.MinutesSinceIDUpDown.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.MinutesSinceIDUpDown.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MinutesSinceIDUpDown.Name = "MinutesSinceIDUpDown"
        Me.MinutesSinceIDUpDown.Size = New System.Drawing.Size(65, 20)
        Me.MinutesSinceIDUpDown.TabIndex = 2
        Me.MinutesSinceIDUpDown.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(129, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Minimum Telemetry PI"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(129, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Maximum Telemetry PI"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(129, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Maximum minutes since ID"
        '
        'DoneButton
        '
        Me.DoneButton.Location = New System.Drawing.Point(216, 305)
        Me.DoneButton.Name = "DoneButton"
        Me.DoneButton.Size = New System.Drawing.Size(56, 30)
        Me.DoneButton.TabIndex = 10
        Me.DoneButton.Text = "Done"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(129, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "PI div 2"
        '
        'PI_div_2UpDown
        '
        Me.PI_div_2UpDown.Location = New System.Drawing.Point(42, 136)
        Me.PI_div_2UpDown.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.PI_div_2UpDown.Name = "PI_div_2UpDown"
        Me.PI_div_2UpDown.Size = New System.Drawing.Size(65, 20)
        Me.PI_div_2UpDown.TabIndex = 11
        '
        'LatLonNSEW
        '
        Me.LatLonNSEW.AutoSize = True
        Me.LatLonNSEW.Checked = True
        Me.LatLonNSEW.Location = New System.Drawing.Point(42, 269)
        Me.LatLonNSEW.Name = "LatLonNSEW"
        Me.LatLonNSEW.Size = New System.Drawing.Size(124, 17)
        Me.LatLonNSEW.TabIndex = 13
        Me.LatLonNSEW.TabStop = True
        Me.LatLonNSEW.Text = "Lat,Lon as N/S,E/W"
        Me.LatLonNSEW.UseVisualStyleBackColor = True
        '
        'LatLonPM
        '
        Me.LatLonPM.AutoSize = True
        Me.LatLonPM.Location = New System.Drawing.Point(42, 305)
        Me.LatLonPM.Name = "LatLonPM"
        Me.LatLonPM.Size = New System.Drawing.Size(109, 17)
        Me.LatLonPM.TabIndex = 14
        Me.LatLonPM.Text = "Lat,Lon as +/-,+/-"
        Me.LatLonPM.UseVisualStyleBackColor = True
        '
        'NumericUpDownTolerance
        '
        Me.NumericUpDownTolerance.Location = New System.Drawing.Point(42, 162)
        Me.NumericUpDownTolerance.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownTolerance.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownTolerance.Name = "NumericUpDownTolerance"
        Me.NumericUpDownTolerance.Size = New System.Drawing.Size(37, 20)
        Me.NumericUpDownTolerance.TabIndex = 78
        Me.NumericUpDownTolerance.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(85, 164)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 13)
        Me.Label13.TabIndex = 77
        Me.Label13.Text = "ms"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(129, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(122, 20)
        Me.Label11.TabIndex = 76
        Me.Label11.Text = "Interval Tolerance:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(129, 190)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(121, 13)
        Me.Label5.TabIndex = 80
        Me.Label5.Text = "Minutes for Confident ID"
        '
        'ConfidenceUpDown
        '
        Me.ConfidenceUpDown.Location = New System.Drawing.Point(42, 188)
        Me.ConfidenceUpDown.Maximum = New Decimal(New Integer() {180, 0, 0, 0})
        Me.ConfidenceUpDown.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ConfidenceUpDown.Name = "ConfidenceUpDown"
        Me.ConfidenceUpDown.Size = New System.Drawing.Size(65, 20)
        Me.ConfidenceUpDown.TabIndex = 79
        Me.ConfidenceUpDown.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'FormAdvOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 350)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ConfidenceUpDown)
        Me.Controls.Add(Me.NumericUpDownTolerance)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.LatLonPM)
        Me.Controls.Add(Me.LatLonNSEW)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PI_div_2UpDown)
        Me.Controls.Add(Me.DoneButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MinutesSinceIDUpDown)
        Me.Controls.Add(Me.MaxTelemPIUpDown)
        Me.Controls.Add(Me.MinTelemPIUpDown)
        Me.Name = "FormAdvOptions"
        Me.Text = "Advanced Options"
        CType(Me.MinTelemPIUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxTelemPIUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinutesSinceIDUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PI_div_2UpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownTolerance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConfidenceUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MinTelemPIUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MaxTelemPIUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents MinutesSinceIDUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DoneButton As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PI_div_2UpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents LatLonNSEW As System.Windows.Forms.RadioButton
    Friend WithEvents LatLonPM As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDownTolerance As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ConfidenceUpDown As System.Windows.Forms.NumericUpDown
End Class
