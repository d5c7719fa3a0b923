<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NeuronViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DendritesPanel = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.MatchLevel = New System.Windows.Forms.Panel
        Me.ConfidenceLevel = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Caption = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.DendritesPanel)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(60, 104)
        Me.Panel1.TabIndex = 0
        '
        'DendritesPanel
        '
        Me.DendritesPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DendritesPanel.Location = New System.Drawing.Point(0, 17)
        Me.DendritesPanel.Name = "DendritesPanel"
        Me.DendritesPanel.Size = New System.Drawing.Size(58, 49)
        Me.DendritesPanel.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Caption)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(58, 17)
        Me.Panel3.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.MatchLevel)
        Me.Panel2.Controls.Add(Me.ConfidenceLevel)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 66)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(58, 36)
        Me.Panel2.TabIndex = 2
        '
        'MatchLevel
        '
        Me.MatchLevel.BackColor = System.Drawing.Color.White
        Me.MatchLevel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MatchLevel.Location = New System.Drawing.Point(4, 3)
        Me.MatchLevel.Name = "MatchLevel"
        Me.MatchLevel.Size = New System.Drawing.Size(13, 13)
        Me.MatchLevel.TabIndex = 1
        '
        'ConfidenceLevel
        '
        Me.ConfidenceLevel.BackColor = System.Drawing.Color.White
        Me.ConfidenceLevel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ConfidenceLevel.Location = New System.Drawing.Point(4, 19)
        Me.ConfidenceLevel.Name = "ConfidenceLevel"
        Me.ConfidenceLevel.Size = New System.Drawing.Size(13, 13)
        Me.ConfidenceLevel.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 14)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Match"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 14)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Confid."
        '
        'Caption
        '
        Me.Caption.AutoSize = True
        Me.Caption.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Caption.Location = New System.Drawing.Point(1, 1)
        Me.Caption.Name = "Caption"
        Me.Caption.Size = New System.Drawing.Size(51, 14)
        Me.Caption.TabIndex = 1
        Me.Caption.Text = "Neuron 0"
        '
        'NeuronViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Controls.Add(Me.Panel1)
        Me.Name = "NeuronViewer"
        Me.Size = New System.Drawing.Size(60, 104)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MatchLevel As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ConfidenceLevel As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DendritesPanel As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Caption As System.Windows.Forms.Label

End Class
