<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.PanelPreview = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxIndex = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBoxbinning = New System.Windows.Forms.CheckBox()
        Me.CheckBoxbit16 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelFrameCounter = New System.Windows.Forms.Label()
        Me.ButtonRun = New System.Windows.Forms.Button()
        Me.TextBoxFrameRate = New System.Windows.Forms.TextBox()
        Me.TextBoxNBFrame = New System.Windows.Forms.TextBox()
        Me.TextBoxX = New System.Windows.Forms.TextBox()
        Me.TextBoxY = New System.Windows.Forms.TextBox()
        Me.TextBoxWidth = New System.Windows.Forms.TextBox()
        Me.TextBoxHeigth = New System.Windows.Forms.TextBox()
        Me.TextBoxSampling = New System.Windows.Forms.TextBox()
        Me.ButtonConnect = New System.Windows.Forms.Button()
        Me.ButtonCapture = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'PanelPreview
        '
        Me.PanelPreview.Location = New System.Drawing.Point(98, 111)
        Me.PanelPreview.Name = "PanelPreview"
        Me.PanelPreview.Size = New System.Drawing.Size(396, 302)
        Me.PanelPreview.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Index"
        '
        'TextBoxIndex
        '
        Me.TextBoxIndex.Location = New System.Drawing.Point(77, 13)
        Me.TextBoxIndex.Name = "TextBoxIndex"
        Me.TextBoxIndex.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxIndex.TabIndex = 2
        Me.TextBoxIndex.Text = "1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(138, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Offset (x,y)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(138, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Width x Height"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(138, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Sampling"
        '
        'CheckBoxbinning
        '
        Me.CheckBoxbinning.AutoSize = True
        Me.CheckBoxbinning.Location = New System.Drawing.Point(341, 39)
        Me.CheckBoxbinning.Name = "CheckBoxbinning"
        Me.CheckBoxbinning.Size = New System.Drawing.Size(61, 17)
        Me.CheckBoxbinning.TabIndex = 6
        Me.CheckBoxbinning.Text = "Binning"
        Me.CheckBoxbinning.UseVisualStyleBackColor = True
        '
        'CheckBoxbit16
        '
        Me.CheckBoxbit16.AutoSize = True
        Me.CheckBoxbit16.Location = New System.Drawing.Point(341, 16)
        Me.CheckBoxbit16.Name = "CheckBoxbit16"
        Me.CheckBoxbit16.Size = New System.Drawing.Size(52, 17)
        Me.CheckBoxbit16.TabIndex = 7
        Me.CheckBoxbit16.Text = "bit 16"
        Me.CheckBoxbit16.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Nb Frame"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Frame rate"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(13, 111)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "#frame"
        '
        'LabelFrameCounter
        '
        Me.LabelFrameCounter.AutoSize = True
        Me.LabelFrameCounter.Location = New System.Drawing.Point(13, 128)
        Me.LabelFrameCounter.Name = "LabelFrameCounter"
        Me.LabelFrameCounter.Size = New System.Drawing.Size(13, 13)
        Me.LabelFrameCounter.TabIndex = 11
        Me.LabelFrameCounter.Text = "0"
        '
        'ButtonRun
        '
        Me.ButtonRun.Location = New System.Drawing.Point(12, 390)
        Me.ButtonRun.Name = "ButtonRun"
        Me.ButtonRun.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRun.TabIndex = 12
        Me.ButtonRun.Text = "Run"
        Me.ButtonRun.UseVisualStyleBackColor = True
        '
        'TextBoxFrameRate
        '
        Me.TextBoxFrameRate.Location = New System.Drawing.Point(77, 64)
        Me.TextBoxFrameRate.Name = "TextBoxFrameRate"
        Me.TextBoxFrameRate.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxFrameRate.TabIndex = 13
        Me.TextBoxFrameRate.Text = "25"
        '
        'TextBoxNBFrame
        '
        Me.TextBoxNBFrame.Location = New System.Drawing.Point(77, 40)
        Me.TextBoxNBFrame.Name = "TextBoxNBFrame"
        Me.TextBoxNBFrame.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxNBFrame.TabIndex = 13
        Me.TextBoxNBFrame.Text = "500"
        '
        'TextBoxX
        '
        Me.TextBoxX.Location = New System.Drawing.Point(219, 13)
        Me.TextBoxX.Name = "TextBoxX"
        Me.TextBoxX.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxX.TabIndex = 2
        Me.TextBoxX.Text = "1"
        '
        'TextBoxY
        '
        Me.TextBoxY.Location = New System.Drawing.Point(280, 13)
        Me.TextBoxY.Name = "TextBoxY"
        Me.TextBoxY.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxY.TabIndex = 13
        '
        'TextBoxWidth
        '
        Me.TextBoxWidth.Location = New System.Drawing.Point(219, 36)
        Me.TextBoxWidth.Name = "TextBoxWidth"
        Me.TextBoxWidth.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxWidth.TabIndex = 2
        Me.TextBoxWidth.Text = "1"
        '
        'TextBoxHeigth
        '
        Me.TextBoxHeigth.Location = New System.Drawing.Point(280, 36)
        Me.TextBoxHeigth.Name = "TextBoxHeigth"
        Me.TextBoxHeigth.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxHeigth.TabIndex = 13
        '
        'TextBoxSampling
        '
        Me.TextBoxSampling.Location = New System.Drawing.Point(219, 62)
        Me.TextBoxSampling.Name = "TextBoxSampling"
        Me.TextBoxSampling.Size = New System.Drawing.Size(55, 20)
        Me.TextBoxSampling.TabIndex = 2
        Me.TextBoxSampling.Text = "1"
        '
        'ButtonConnect
        '
        Me.ButtonConnect.Location = New System.Drawing.Point(12, 361)
        Me.ButtonConnect.Name = "ButtonConnect"
        Me.ButtonConnect.Size = New System.Drawing.Size(75, 23)
        Me.ButtonConnect.TabIndex = 12
        Me.ButtonConnect.Text = "Connect"
        Me.ButtonConnect.UseVisualStyleBackColor = True
        '
        'ButtonCapture
        '
        Me.ButtonCapture.Location = New System.Drawing.Point(12, 332)
        Me.ButtonCapture.Name = "ButtonCapture"
        Me.ButtonCapture.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCapture.TabIndex = 12
        Me.ButtonCapture.Text = "Capture"
        Me.ButtonCapture.UseVisualStyleBackColor = True
        Me.ButtonCapture.Visible = False
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 425)
        Me.Controls.Add(Me.TextBoxHeigth)
        Me.Controls.Add(Me.TextBoxY)
        Me.Controls.Add(Me.TextBoxNBFrame)
        Me.Controls.Add(Me.TextBoxFrameRate)
        Me.Controls.Add(Me.ButtonConnect)
        Me.Controls.Add(Me.ButtonCapture)
        Me.Controls.Add(Me.ButtonRun)
        Me.Controls.Add(Me.LabelFrameCounter)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CheckBoxbit16)
        Me.Controls.Add(Me.CheckBoxbinning)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBoxSampling)
        Me.Controls.Add(Me.TextBoxWidth)
        Me.Controls.Add(Me.TextBoxX)
        Me.Controls.Add(Me.TextBoxIndex)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PanelPreview)
        Me.Name = "Main"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelPreview As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndex As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxbinning As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxbit16 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelFrameCounter As System.Windows.Forms.Label
    Friend WithEvents ButtonRun As System.Windows.Forms.Button
    Friend WithEvents TextBoxFrameRate As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxNBFrame As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxX As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxY As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxWidth As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHeigth As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSampling As System.Windows.Forms.TextBox
    Friend WithEvents ButtonConnect As System.Windows.Forms.Button
    Friend WithEvents ButtonCapture As System.Windows.Forms.Button

End Class
