<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.grpDebug = New System.Windows.Forms.GroupBox
        Me.txtDebug = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optMSN80072745 = New System.Windows.Forms.RadioButton
        Me.optMSN80070190 = New System.Windows.Forms.RadioButton
        Me.optMSN80048848 = New System.Windows.Forms.RadioButton
        Me.optMSN80048820 = New System.Windows.Forms.RadioButton
        Me.optMSN80048883 = New System.Windows.Forms.RadioButton
        Me.optWLM80004005 = New System.Windows.Forms.RadioButton
        Me.optWLM80040154 = New System.Windows.Forms.RadioButton
        Me.optWLM800401f3 = New System.Windows.Forms.RadioButton
        Me.grpFixOptions = New System.Windows.Forms.GroupBox
        Me.btnRegisterDLLs = New System.Windows.Forms.Button
        Me.grpSelectAccount = New System.Windows.Forms.GroupBox
        Me.btnRefreshCache = New System.Windows.Forms.Button
        Me.lstAccounts = New System.Windows.Forms.ListBox
        Me.btnFix = New System.Windows.Forms.Button
        Me.optOther = New System.Windows.Forms.RadioButton
        Me.btnAbout = New System.Windows.Forms.Button
        Me.grpDebug.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpFixOptions.SuspendLayout()
        Me.grpSelectAccount.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDebug
        '
        Me.grpDebug.Controls.Add(Me.txtDebug)
        Me.grpDebug.Location = New System.Drawing.Point(12, 392)
        Me.grpDebug.Name = "grpDebug"
        Me.grpDebug.Size = New System.Drawing.Size(624, 146)
        Me.grpDebug.TabIndex = 1
        Me.grpDebug.TabStop = False
        Me.grpDebug.Text = "Action Log"
        '
        'txtDebug
        '
        Me.txtDebug.Location = New System.Drawing.Point(6, 19)
        Me.txtDebug.Multiline = True
        Me.txtDebug.Name = "txtDebug"
        Me.txtDebug.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDebug.Size = New System.Drawing.Size(612, 121)
        Me.txtDebug.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optOther)
        Me.GroupBox1.Controls.Add(Me.optMSN80072745)
        Me.GroupBox1.Controls.Add(Me.optMSN80070190)
        Me.GroupBox1.Controls.Add(Me.optMSN80048848)
        Me.GroupBox1.Controls.Add(Me.optMSN80048820)
        Me.GroupBox1.Controls.Add(Me.optMSN80048883)
        Me.GroupBox1.Controls.Add(Me.optWLM80004005)
        Me.GroupBox1.Controls.Add(Me.optWLM80040154)
        Me.GroupBox1.Controls.Add(Me.optWLM800401f3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(314, 374)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Errors"
        '
        'optMSN80072745
        '
        Me.optMSN80072745.AutoSize = True
        Me.optMSN80072745.Location = New System.Drawing.Point(7, 179)
        Me.optMSN80072745.Name = "optMSN80072745"
        Me.optMSN80072745.Size = New System.Drawing.Size(175, 17)
        Me.optMSN80072745.TabIndex = 7
        Me.optMSN80072745.TabStop = True
        Me.optMSN80072745.Text = "Windows Live/MSN: 80072745"
        Me.optMSN80072745.UseVisualStyleBackColor = True
        '
        'optMSN80070190
        '
        Me.optMSN80070190.AutoSize = True
        Me.optMSN80070190.Location = New System.Drawing.Point(7, 155)
        Me.optMSN80070190.Name = "optMSN80070190"
        Me.optMSN80070190.Size = New System.Drawing.Size(298, 17)
        Me.optMSN80070190.TabIndex = 6
        Me.optMSN80070190.TabStop = True
        Me.optMSN80070190.Text = "Windows Live/MSN: 80070190, 80070193 and 800701f7"
        Me.optMSN80070190.UseVisualStyleBackColor = True
        '
        'optMSN80048848
        '
        Me.optMSN80048848.AutoSize = True
        Me.optMSN80048848.Location = New System.Drawing.Point(7, 132)
        Me.optMSN80048848.Name = "optMSN80048848"
        Me.optMSN80048848.Size = New System.Drawing.Size(298, 17)
        Me.optMSN80048848.TabIndex = 5
        Me.optMSN80048848.TabStop = True
        Me.optMSN80048848.Text = "Windows Live/MSN: 80048848, 80072ee7 and 80072efd"
        Me.optMSN80048848.UseVisualStyleBackColor = True
        '
        'optMSN80048820
        '
        Me.optMSN80048820.AutoSize = True
        Me.optMSN80048820.Location = New System.Drawing.Point(7, 109)
        Me.optMSN80048820.Name = "optMSN80048820"
        Me.optMSN80048820.Size = New System.Drawing.Size(175, 17)
        Me.optMSN80048820.TabIndex = 4
        Me.optMSN80048820.TabStop = True
        Me.optMSN80048820.Text = "Windows Live/MSN: 80048820"
        Me.optMSN80048820.UseVisualStyleBackColor = True
        '
        'optMSN80048883
        '
        Me.optMSN80048883.AutoSize = True
        Me.optMSN80048883.Location = New System.Drawing.Point(7, 86)
        Me.optMSN80048883.Name = "optMSN80048883"
        Me.optMSN80048883.Size = New System.Drawing.Size(175, 17)
        Me.optMSN80048883.TabIndex = 3
        Me.optMSN80048883.TabStop = True
        Me.optMSN80048883.Text = "Windows Live/MSN: 80048883"
        Me.optMSN80048883.UseVisualStyleBackColor = True
        '
        'optWLM80004005
        '
        Me.optWLM80004005.AutoSize = True
        Me.optWLM80004005.Location = New System.Drawing.Point(7, 17)
        Me.optWLM80004005.Name = "optWLM80004005"
        Me.optWLM80004005.Size = New System.Drawing.Size(191, 17)
        Me.optWLM80004005.TabIndex = 2
        Me.optWLM80004005.TabStop = True
        Me.optWLM80004005.Text = "Windows Live 8.0.0792: 80004005"
        Me.optWLM80004005.UseVisualStyleBackColor = True
        '
        'optWLM80040154
        '
        Me.optWLM80040154.AutoSize = True
        Me.optWLM80040154.Location = New System.Drawing.Point(7, 63)
        Me.optWLM80040154.Name = "optWLM80040154"
        Me.optWLM80040154.Size = New System.Drawing.Size(247, 17)
        Me.optWLM80040154.TabIndex = 1
        Me.optWLM80040154.TabStop = True
        Me.optWLM80040154.Text = "Windows Live/MSN: 80040154 and 80040111"
        Me.optWLM80040154.UseVisualStyleBackColor = True
        '
        'optWLM800401f3
        '
        Me.optWLM800401f3.AutoSize = True
        Me.optWLM800401f3.Location = New System.Drawing.Point(7, 40)
        Me.optWLM800401f3.Name = "optWLM800401f3"
        Me.optWLM800401f3.Size = New System.Drawing.Size(172, 17)
        Me.optWLM800401f3.TabIndex = 0
        Me.optWLM800401f3.TabStop = True
        Me.optWLM800401f3.Text = "Windows Live/MSN :800401f3"
        Me.optWLM800401f3.UseVisualStyleBackColor = True
        '
        'grpFixOptions
        '
        Me.grpFixOptions.Controls.Add(Me.btnAbout)
        Me.grpFixOptions.Controls.Add(Me.btnRegisterDLLs)
        Me.grpFixOptions.Controls.Add(Me.grpSelectAccount)
        Me.grpFixOptions.Controls.Add(Me.btnFix)
        Me.grpFixOptions.Location = New System.Drawing.Point(332, 12)
        Me.grpFixOptions.Name = "grpFixOptions"
        Me.grpFixOptions.Size = New System.Drawing.Size(298, 374)
        Me.grpFixOptions.TabIndex = 3
        Me.grpFixOptions.TabStop = False
        Me.grpFixOptions.Text = "Fix Options"
        '
        'btnRegisterDLLs
        '
        Me.btnRegisterDLLs.Location = New System.Drawing.Point(147, 345)
        Me.btnRegisterDLLs.Name = "btnRegisterDLLs"
        Me.btnRegisterDLLs.Size = New System.Drawing.Size(76, 23)
        Me.btnRegisterDLLs.TabIndex = 3
        Me.btnRegisterDLLs.Text = "Generic Fix"
        Me.btnRegisterDLLs.UseVisualStyleBackColor = True
        '
        'grpSelectAccount
        '
        Me.grpSelectAccount.Controls.Add(Me.btnRefreshCache)
        Me.grpSelectAccount.Controls.Add(Me.lstAccounts)
        Me.grpSelectAccount.Location = New System.Drawing.Point(7, 20)
        Me.grpSelectAccount.Name = "grpSelectAccount"
        Me.grpSelectAccount.Size = New System.Drawing.Size(285, 319)
        Me.grpSelectAccount.TabIndex = 2
        Me.grpSelectAccount.TabStop = False
        Me.grpSelectAccount.Text = "Select your messenger account"
        Me.grpSelectAccount.Visible = False
        '
        'btnRefreshCache
        '
        Me.btnRefreshCache.Location = New System.Drawing.Point(204, 290)
        Me.btnRefreshCache.Name = "btnRefreshCache"
        Me.btnRefreshCache.Size = New System.Drawing.Size(75, 23)
        Me.btnRefreshCache.TabIndex = 1
        Me.btnRefreshCache.Text = "Refresh list"
        Me.btnRefreshCache.UseVisualStyleBackColor = True
        '
        'lstAccounts
        '
        Me.lstAccounts.FormattingEnabled = True
        Me.lstAccounts.Location = New System.Drawing.Point(7, 20)
        Me.lstAccounts.Name = "lstAccounts"
        Me.lstAccounts.Size = New System.Drawing.Size(278, 264)
        Me.lstAccounts.TabIndex = 0
        '
        'btnFix
        '
        Me.btnFix.Location = New System.Drawing.Point(229, 345)
        Me.btnFix.Name = "btnFix"
        Me.btnFix.Size = New System.Drawing.Size(63, 23)
        Me.btnFix.TabIndex = 0
        Me.btnFix.Text = "Fix!"
        Me.btnFix.UseVisualStyleBackColor = True
        '
        'optOther
        '
        Me.optOther.AutoSize = True
        Me.optOther.Location = New System.Drawing.Point(7, 348)
        Me.optOther.Name = "optOther"
        Me.optOther.Size = New System.Drawing.Size(76, 17)
        Me.optOther.TabIndex = 8
        Me.optOther.TabStop = True
        Me.optOther.Text = "Other Error"
        Me.optOther.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(7, 345)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(75, 23)
        Me.btnAbout.TabIndex = 4
        Me.btnAbout.Text = "About"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(648, 550)
        Me.Controls.Add(Me.grpFixOptions)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpDebug)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Messenger Error Fixer"
        Me.grpDebug.ResumeLayout(False)
        Me.grpDebug.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpFixOptions.ResumeLayout(False)
        Me.grpSelectAccount.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpDebug As System.Windows.Forms.GroupBox
    Friend WithEvents txtDebug As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optWLM800401f3 As System.Windows.Forms.RadioButton
    Friend WithEvents grpFixOptions As System.Windows.Forms.GroupBox
    Friend WithEvents btnFix As System.Windows.Forms.Button
    Friend WithEvents optWLM80040154 As System.Windows.Forms.RadioButton
    Friend WithEvents grpSelectAccount As System.Windows.Forms.GroupBox
    Friend WithEvents lstAccounts As System.Windows.Forms.ListBox
    Friend WithEvents optWLM80004005 As System.Windows.Forms.RadioButton
    Friend WithEvents btnRefreshCache As System.Windows.Forms.Button
    Friend WithEvents btnRegisterDLLs As System.Windows.Forms.Button
    Friend WithEvents optMSN80048883 As System.Windows.Forms.RadioButton
    Friend WithEvents optMSN80048820 As System.Windows.Forms.RadioButton
    Friend WithEvents optMSN80048848 As System.Windows.Forms.RadioButton
    Friend WithEvents optMSN80070190 As System.Windows.Forms.RadioButton
    Friend WithEvents optMSN80072745 As System.Windows.Forms.RadioButton
    Friend WithEvents optOther As System.Windows.Forms.RadioButton
    Friend WithEvents btnAbout As System.Windows.Forms.Button

End Class
