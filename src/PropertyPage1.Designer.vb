Partial Public Class PropertyPage1
    Inherits AddinExpress.MSO.ADXOlPropertyPage

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents grpCopyType As System.Windows.Forms.GroupBox
    Friend WithEvents txtDestinationAddress As System.Windows.Forms.TextBox
    Friend WithEvents roCC As System.Windows.Forms.RadioButton
    Friend WithEvents roBCC As System.Windows.Forms.RadioButton
    Friend WithEvents grpDestinationAddress As System.Windows.Forms.GroupBox
    Friend WithEvents chkActivate As System.Windows.Forms.CheckBox
    Friend WithEvents grpActivate As System.Windows.Forms.GroupBox
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents grpProductInfo As System.Windows.Forms.GroupBox
    Friend WithEvents chkDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents grpIncludesExcludes As System.Windows.Forms.GroupBox
    Friend WithEvents txtSubjectExclusions As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabelAddress As System.Windows.Forms.LinkLabel
    Friend WithEvents txtSubjectInclusions As System.Windows.Forms.TextBox
    Friend WithEvents roExclude As System.Windows.Forms.RadioButton
    Friend WithEvents roInclude As System.Windows.Forms.RadioButton
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Designer
    'It can be modified using the Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpCopyType = New System.Windows.Forms.GroupBox()
        Me.roBCC = New System.Windows.Forms.RadioButton()
        Me.roCC = New System.Windows.Forms.RadioButton()
        Me.txtDestinationAddress = New System.Windows.Forms.TextBox()
        Me.grpDestinationAddress = New System.Windows.Forms.GroupBox()
        Me.chkActivate = New System.Windows.Forms.CheckBox()
        Me.grpActivate = New System.Windows.Forms.GroupBox()
        Me.chkDisplay = New System.Windows.Forms.CheckBox()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.grpProductInfo = New System.Windows.Forms.GroupBox()
        Me.LinkLabelAddress = New System.Windows.Forms.LinkLabel()
        Me.grpIncludesExcludes = New System.Windows.Forms.GroupBox()
        Me.roExclude = New System.Windows.Forms.RadioButton()
        Me.roInclude = New System.Windows.Forms.RadioButton()
        Me.txtSubjectInclusions = New System.Windows.Forms.TextBox()
        Me.txtSubjectExclusions = New System.Windows.Forms.TextBox()
        Me.grpCopyType.SuspendLayout()
        Me.grpDestinationAddress.SuspendLayout()
        Me.grpActivate.SuspendLayout()
        Me.grpProductInfo.SuspendLayout()
        Me.grpIncludesExcludes.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCopyType
        '
        Me.grpCopyType.Controls.Add(Me.roBCC)
        Me.grpCopyType.Controls.Add(Me.roCC)
        Me.grpCopyType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCopyType.Location = New System.Drawing.Point(20, 141)
        Me.grpCopyType.Name = "grpCopyType"
        Me.grpCopyType.Size = New System.Drawing.Size(381, 72)
        Me.grpCopyType.TabIndex = 102
        Me.grpCopyType.TabStop = False
        Me.grpCopyType.Text = "Copy Type "
        '
        'roBCC
        '
        Me.roBCC.AutoSize = True
        Me.roBCC.Location = New System.Drawing.Point(9, 42)
        Me.roBCC.Name = "roBCC"
        Me.roBCC.Size = New System.Drawing.Size(46, 17)
        Me.roBCC.TabIndex = 5
        Me.roBCC.TabStop = True
        Me.roBCC.Text = "BCC"
        Me.roBCC.UseVisualStyleBackColor = True
        '
        'roCC
        '
        Me.roCC.AutoSize = True
        Me.roCC.Location = New System.Drawing.Point(9, 19)
        Me.roCC.Name = "roCC"
        Me.roCC.Size = New System.Drawing.Size(39, 17)
        Me.roCC.TabIndex = 4
        Me.roCC.TabStop = True
        Me.roCC.Text = "CC"
        Me.roCC.UseVisualStyleBackColor = True
        '
        'txtDestinationAddress
        '
        Me.txtDestinationAddress.Location = New System.Drawing.Point(9, 19)
        Me.txtDestinationAddress.MaxLength = 256
        Me.txtDestinationAddress.Name = "txtDestinationAddress"
        Me.txtDestinationAddress.Size = New System.Drawing.Size(366, 20)
        Me.txtDestinationAddress.TabIndex = 3
        '
        'grpDestinationAddress
        '
        Me.grpDestinationAddress.Controls.Add(Me.txtDestinationAddress)
        Me.grpDestinationAddress.Location = New System.Drawing.Point(20, 82)
        Me.grpDestinationAddress.Name = "grpDestinationAddress"
        Me.grpDestinationAddress.Size = New System.Drawing.Size(381, 53)
        Me.grpDestinationAddress.TabIndex = 101
        Me.grpDestinationAddress.TabStop = False
        Me.grpDestinationAddress.Text = "Destination Address or Mailbox Alias"
        '
        'chkActivate
        '
        Me.chkActivate.AutoSize = True
        Me.chkActivate.Location = New System.Drawing.Point(9, 19)
        Me.chkActivate.Name = "chkActivate"
        Me.chkActivate.Size = New System.Drawing.Size(105, 17)
        Me.chkActivate.TabIndex = 0
        Me.chkActivate.Text = "Set AutoBCC On"
        Me.chkActivate.UseVisualStyleBackColor = True
        '
        'grpActivate
        '
        Me.grpActivate.Controls.Add(Me.chkDisplay)
        Me.grpActivate.Controls.Add(Me.chkActivate)
        Me.grpActivate.Location = New System.Drawing.Point(20, 4)
        Me.grpActivate.Name = "grpActivate"
        Me.grpActivate.Size = New System.Drawing.Size(381, 72)
        Me.grpActivate.TabIndex = 100
        Me.grpActivate.TabStop = False
        Me.grpActivate.Text = "Control"
        '
        'chkDisplay
        '
        Me.chkDisplay.AutoSize = True
        Me.chkDisplay.Location = New System.Drawing.Point(9, 43)
        Me.chkDisplay.Name = "chkDisplay"
        Me.chkDisplay.Size = New System.Drawing.Size(165, 17)
        Me.chkDisplay.TabIndex = 2
        Me.chkDisplay.Text = "Display Banner On Messages"
        Me.chkDisplay.UseVisualStyleBackColor = True
        Me.chkDisplay.Visible = False
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(9, 19)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.TabIndex = 7
        Me.btnAbout.Text = "About..."
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'grpProductInfo
        '
        Me.grpProductInfo.Controls.Add(Me.LinkLabelAddress)
        Me.grpProductInfo.Controls.Add(Me.btnAbout)
        Me.grpProductInfo.Location = New System.Drawing.Point(20, 302)
        Me.grpProductInfo.Name = "grpProductInfo"
        Me.grpProductInfo.Size = New System.Drawing.Size(381, 53)
        Me.grpProductInfo.TabIndex = 104
        Me.grpProductInfo.TabStop = False
        Me.grpProductInfo.Text = "Product Information"
        '
        'LinkLabelAddress
        '
        Me.LinkLabelAddress.AutoSize = True
        Me.LinkLabelAddress.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabelAddress.Location = New System.Drawing.Point(219, 24)
        Me.LinkLabelAddress.Name = "LinkLabelAddress"
        Me.LinkLabelAddress.Size = New System.Drawing.Size(153, 13)
        Me.LinkLabelAddress.TabIndex = 8
        Me.LinkLabelAddress.TabStop = True
        Me.LinkLabelAddress.Text = " www.selvaviatechnology.com "
        '
        'grpIncludesExcludes
        '
        Me.grpIncludesExcludes.Controls.Add(Me.roExclude)
        Me.grpIncludesExcludes.Controls.Add(Me.roInclude)
        Me.grpIncludesExcludes.Controls.Add(Me.txtSubjectInclusions)
        Me.grpIncludesExcludes.Controls.Add(Me.txtSubjectExclusions)
        Me.grpIncludesExcludes.Location = New System.Drawing.Point(20, 220)
        Me.grpIncludesExcludes.Name = "grpIncludesExcludes"
        Me.grpIncludesExcludes.Size = New System.Drawing.Size(381, 76)
        Me.grpIncludesExcludes.TabIndex = 103
        Me.grpIncludesExcludes.TabStop = False
        Me.grpIncludesExcludes.Text = "Message Subject Keywords (separate with commas)"
        '
        'roExclude
        '
        Me.roExclude.AutoSize = True
        Me.roExclude.Location = New System.Drawing.Point(9, 44)
        Me.roExclude.Name = "roExclude"
        Me.roExclude.Size = New System.Drawing.Size(66, 17)
        Me.roExclude.TabIndex = 9
        Me.roExclude.TabStop = True
        Me.roExclude.Text = "Exclude:"
        Me.roExclude.UseVisualStyleBackColor = True
        '
        'roInclude
        '
        Me.roInclude.AutoSize = True
        Me.roInclude.Location = New System.Drawing.Point(9, 21)
        Me.roInclude.Name = "roInclude"
        Me.roInclude.Size = New System.Drawing.Size(63, 17)
        Me.roInclude.TabIndex = 8
        Me.roInclude.TabStop = True
        Me.roInclude.Text = "Include:"
        Me.roInclude.UseVisualStyleBackColor = True
        '
        'txtSubjectInclusions
        '
        Me.txtSubjectInclusions.Location = New System.Drawing.Point(80, 20)
        Me.txtSubjectInclusions.Name = "txtSubjectInclusions"
        Me.txtSubjectInclusions.Size = New System.Drawing.Size(292, 20)
        Me.txtSubjectInclusions.TabIndex = 7
        '
        'txtSubjectExclusions
        '
        Me.txtSubjectExclusions.Location = New System.Drawing.Point(80, 43)
        Me.txtSubjectExclusions.Name = "txtSubjectExclusions"
        Me.txtSubjectExclusions.Size = New System.Drawing.Size(292, 20)
        Me.txtSubjectExclusions.TabIndex = 6
        '
        'PropertyPage1
        '
        Me.Caption = "AutoBCC"
        Me.Controls.Add(Me.grpActivate)
        Me.Controls.Add(Me.grpDestinationAddress)
        Me.Controls.Add(Me.grpCopyType)
        Me.Controls.Add(Me.grpIncludesExcludes)
        Me.Controls.Add(Me.grpProductInfo)
        Me.Name = "PropertyPage1"
        Me.Size = New System.Drawing.Size(413, 370)
        Me.grpCopyType.ResumeLayout(False)
        Me.grpCopyType.PerformLayout()
        Me.grpDestinationAddress.ResumeLayout(False)
        Me.grpDestinationAddress.PerformLayout()
        Me.grpActivate.ResumeLayout(False)
        Me.grpActivate.PerformLayout()
        Me.grpProductInfo.ResumeLayout(False)
        Me.grpProductInfo.PerformLayout()
        Me.grpIncludesExcludes.ResumeLayout(False)
        Me.grpIncludesExcludes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
