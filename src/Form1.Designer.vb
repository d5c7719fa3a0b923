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
        Me.components = New System.ComponentModel.Container
        Me.NeuronList = New System.Windows.Forms.FlowLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.DoSnapshot = New System.Windows.Forms.Button
        Me.PatternNumber = New System.Windows.Forms.NumericUpDown
        Me.NoiseLevel = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TotalPatterns = New System.Windows.Forms.Label
        Me.DoStep = New System.Windows.Forms.Button
        Me.DoBrainwash = New System.Windows.Forms.Button
        Me.InputPixelPanel = New System.Windows.Forms.Panel
        Me.MaxSampleImages = New System.Windows.Forms.NumericUpDown
        Me.DoNextPatch = New System.Windows.Forms.Button
        Me.AutoStep = New System.Windows.Forms.CheckBox
        Me.AutoStepTimer = New System.Windows.Forms.Timer(Me.components)
        Me.StepsTakenLabel = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PatternNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NoiseLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxSampleImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NeuronList
        '
        Me.NeuronList.AutoScroll = True
        Me.NeuronList.AutoScrollMargin = New System.Drawing.Size(4, 4)
        Me.NeuronList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NeuronList.Location = New System.Drawing.Point(0, 76)
        Me.NeuronList.Name = "NeuronList"
        Me.NeuronList.Size = New System.Drawing.Size(864, 225)
        Me.NeuronList.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(864, 76)
        Me.Panel1.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.StepsTakenLabel)
        Me.Panel2.Controls.Add(Me.DoSnapshot)
        Me.Panel2.Controls.Add(Me.PatternNumber)
        Me.Panel2.Controls.Add(Me.NoiseLevel)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.TotalPatterns)
        Me.Panel2.Controls.Add(Me.DoStep)
        Me.Panel2.Controls.Add(Me.DoBrainwash)
        Me.Panel2.Controls.Add(Me.InputPixelPanel)
        Me.Panel2.Controls.Add(Me.MaxSampleImages)
        Me.Panel2.Controls.Add(Me.DoNextPatch)
        Me.Panel2.Controls.Add(Me.AutoStep)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(707, 76)
        Me.Panel2.TabIndex = 5
        '
        'DoSnapshot
        '
        Me.DoSnapshot.Location = New System.Drawing.Point(469, 33)
        Me.DoSnapshot.Name = "DoSnapshot"
        Me.DoSnapshot.Size = New System.Drawing.Size(98, 23)
        Me.DoSnapshot.TabIndex = 11
        Me.DoSnapshot.Text = "Snapshot"
        Me.DoSnapshot.UseVisualStyleBackColor = True
        '
        'PatternNumber
        '
        Me.PatternNumber.Location = New System.Drawing.Point(373, 10)
        Me.PatternNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PatternNumber.Name = "PatternNumber"
        Me.PatternNumber.Size = New System.Drawing.Size(51, 20)
        Me.PatternNumber.TabIndex = 10
        Me.PatternNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NoiseLevel
        '
        Me.NoiseLevel.Location = New System.Drawing.Point(147, 37)
        Me.NoiseLevel.Name = "NoiseLevel"
        Me.NoiseLevel.Size = New System.Drawing.Size(58, 20)
        Me.NoiseLevel.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(326, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Pattern"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(107, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Noise"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(326, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Use first"
        '
        'TotalPatterns
        '
        Me.TotalPatterns.AutoSize = True
        Me.TotalPatterns.Location = New System.Drawing.Point(427, 38)
        Me.TotalPatterns.Name = "TotalPatterns"
        Me.TotalPatterns.Size = New System.Drawing.Size(26, 13)
        Me.TotalPatterns.TabIndex = 6
        Me.TotalPatterns.Text = "of X"
        '
        'DoStep
        '
        Me.DoStep.Location = New System.Drawing.Point(218, 34)
        Me.DoStep.Name = "DoStep"
        Me.DoStep.Size = New System.Drawing.Size(96, 23)
        Me.DoStep.TabIndex = 1
        Me.DoStep.Text = "Linger"
        Me.DoStep.UseVisualStyleBackColor = True
        '
        'DoBrainwash
        '
        Me.DoBrainwash.Location = New System.Drawing.Point(469, 7)
        Me.DoBrainwash.Name = "DoBrainwash"
        Me.DoBrainwash.Size = New System.Drawing.Size(98, 23)
        Me.DoBrainwash.TabIndex = 5
        Me.DoBrainwash.Text = "Brainwash"
        Me.DoBrainwash.UseVisualStyleBackColor = True
        '
        'InputPixelPanel
        '
        Me.InputPixelPanel.Location = New System.Drawing.Point(7, 7)
        Me.InputPixelPanel.Name = "InputPixelPanel"
        Me.InputPixelPanel.Size = New System.Drawing.Size(73, 62)
        Me.InputPixelPanel.TabIndex = 0
        '
        'MaxSampleImages
        '
        Me.MaxSampleImages.Location = New System.Drawing.Point(373, 36)
        Me.MaxSampleImages.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.MaxSampleImages.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MaxSampleImages.Name = "MaxSampleImages"
        Me.MaxSampleImages.Size = New System.Drawing.Size(51, 20)
        Me.MaxSampleImages.TabIndex = 4
        Me.MaxSampleImages.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'DoNextPatch
        '
        Me.DoNextPatch.Location = New System.Drawing.Point(107, 7)
        Me.DoNextPatch.Name = "DoNextPatch"
        Me.DoNextPatch.Size = New System.Drawing.Size(96, 23)
        Me.DoNextPatch.TabIndex = 3
        Me.DoNextPatch.Text = "Random Patch"
        Me.DoNextPatch.UseVisualStyleBackColor = True
        '
        'AutoStep
        '
        Me.AutoStep.AutoSize = True
        Me.AutoStep.Location = New System.Drawing.Point(215, 11)
        Me.AutoStep.Name = "AutoStep"
        Me.AutoStep.Size = New System.Drawing.Size(80, 17)
        Me.AutoStep.TabIndex = 2
        Me.AutoStep.Text = "Keep going"
        Me.AutoStep.UseVisualStyleBackColor = True
        '
        'AutoStepTimer
        '
        Me.AutoStepTimer.Interval = 1
        '
        'StepsTakenLabel
        '
        Me.StepsTakenLabel.AutoSize = True
        Me.StepsTakenLabel.Location = New System.Drawing.Point(573, 12)
        Me.StepsTakenLabel.Name = "StepsTakenLabel"
        Me.StepsTakenLabel.Size = New System.Drawing.Size(76, 13)
        Me.StepsTakenLabel.TabIndex = 12
        Me.StepsTakenLabel.Text = "Steps taken: 0"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(864, 301)
        Me.Controls.Add(Me.NeuronList)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Form1"
        Me.Text = "Pattern Sniffer 1.0"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PatternNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NoiseLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxSampleImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NeuronList As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents InputPixelPanel As System.Windows.Forms.Panel
    Friend WithEvents DoStep As System.Windows.Forms.Button
    Friend WithEvents AutoStep As System.Windows.Forms.CheckBox
    Friend WithEvents AutoStepTimer As System.Windows.Forms.Timer
    Friend WithEvents DoNextPatch As System.Windows.Forms.Button
    Friend WithEvents MaxSampleImages As System.Windows.Forms.NumericUpDown
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DoBrainwash As System.Windows.Forms.Button
    Friend WithEvents TotalPatterns As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NoiseLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PatternNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DoSnapshot As System.Windows.Forms.Button
    Friend WithEvents StepsTakenLabel As System.Windows.Forms.Label

End Class
