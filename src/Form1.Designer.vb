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
        Me.ComboBoxNamespaces = New System.Windows.Forms.ComboBox()
        Me.ComboBoxClasses = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbDatagridview = New System.Windows.Forms.RadioButton()
        Me.rbTextbox = New System.Windows.Forms.RadioButton()
        Me.rbListBox = New System.Windows.Forms.RadioButton()
        Me.btnCreateCode = New System.Windows.Forms.Button()
        Me.LabelClassesCount = New System.Windows.Forms.Label()
        Me.lblNamespacesCount = New System.Windows.Forms.Label()
        Me.btnRefreshClasslist = New System.Windows.Forms.Button()
        Me.lbproperties = New System.Windows.Forms.ListBox()
        Me.tbCodeOutput = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBoxNamespaces
        '
        Me.ComboBoxNamespaces.FormattingEnabled = True
        Me.ComboBoxNamespaces.Location = New System.Drawing.Point(13, 23)
        Me.ComboBoxNamespaces.Name = "ComboBoxNamespaces"
        Me.ComboBoxNamespaces.Size = New System.Drawing.Size(253, 21)
        Me.ComboBoxNamespaces.Sorted = True
        Me.ComboBoxNamespaces.TabIndex = 1
        '
        'ComboBoxClasses
        '
        Me.ComboBoxClasses.FormattingEnabled = True
        Me.ComboBoxClasses.Location = New System.Drawing.Point(12, 80)
        Me.ComboBoxClasses.Name = "ComboBoxClasses"
        Me.ComboBoxClasses.Size = New System.Drawing.Size(254, 21)
        Me.ComboBoxClasses.Sorted = True
        Me.ComboBoxClasses.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Namespace:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Classes"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Properties"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(325, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Code Output"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbDatagridview)
        Me.GroupBox1.Controls.Add(Me.rbTextbox)
        Me.GroupBox1.Controls.Add(Me.rbListBox)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 385)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Output Type"
        '
        'rbDatagridview
        '
        Me.rbDatagridview.AutoSize = True
        Me.rbDatagridview.Location = New System.Drawing.Point(7, 67)
        Me.rbDatagridview.Name = "rbDatagridview"
        Me.rbDatagridview.Size = New System.Drawing.Size(96, 17)
        Me.rbDatagridview.TabIndex = 2
        Me.rbDatagridview.TabStop = True
        Me.rbDatagridview.Text = "Data Grid View"
        Me.rbDatagridview.UseVisualStyleBackColor = True
        '
        'rbTextbox
        '
        Me.rbTextbox.AutoSize = True
        Me.rbTextbox.Location = New System.Drawing.Point(7, 44)
        Me.rbTextbox.Name = "rbTextbox"
        Me.rbTextbox.Size = New System.Drawing.Size(63, 17)
        Me.rbTextbox.TabIndex = 1
        Me.rbTextbox.TabStop = True
        Me.rbTextbox.Text = "Textbox"
        Me.rbTextbox.UseVisualStyleBackColor = True
        '
        'rbListBox
        '
        Me.rbListBox.AutoSize = True
        Me.rbListBox.Location = New System.Drawing.Point(7, 20)
        Me.rbListBox.Name = "rbListBox"
        Me.rbListBox.Size = New System.Drawing.Size(58, 17)
        Me.rbListBox.TabIndex = 0
        Me.rbListBox.TabStop = True
        Me.rbListBox.Text = "Listbox"
        Me.rbListBox.UseVisualStyleBackColor = True
        '
        'btnCreateCode
        '
        Me.btnCreateCode.Location = New System.Drawing.Point(12, 522)
        Me.btnCreateCode.Name = "btnCreateCode"
        Me.btnCreateCode.Size = New System.Drawing.Size(75, 23)
        Me.btnCreateCode.TabIndex = 9
        Me.btnCreateCode.Text = "Create Code"
        Me.btnCreateCode.UseVisualStyleBackColor = True
        '
        'LabelClassesCount
        '
        Me.LabelClassesCount.AutoSize = True
        Me.LabelClassesCount.Location = New System.Drawing.Point(118, 61)
        Me.LabelClassesCount.Name = "LabelClassesCount"
        Me.LabelClassesCount.Size = New System.Drawing.Size(91, 13)
        Me.LabelClassesCount.TabIndex = 10
        Me.LabelClassesCount.Text = "Classes Found : 0"
        '
        'lblNamespacesCount
        '
        Me.lblNamespacesCount.AutoSize = True
        Me.lblNamespacesCount.Location = New System.Drawing.Point(118, 7)
        Me.lblNamespacesCount.Name = "lblNamespacesCount"
        Me.lblNamespacesCount.Size = New System.Drawing.Size(114, 13)
        Me.lblNamespacesCount.TabIndex = 11
        Me.lblNamespacesCount.Text = "Namespaces found : 0"
        '
        'btnRefreshClasslist
        '
        Me.btnRefreshClasslist.Location = New System.Drawing.Point(13, 565)
        Me.btnRefreshClasslist.Name = "btnRefreshClasslist"
        Me.btnRefreshClasslist.Size = New System.Drawing.Size(114, 23)
        Me.btnRefreshClasslist.TabIndex = 12
        Me.btnRefreshClasslist.Text = "Refresh Class List"
        Me.btnRefreshClasslist.UseVisualStyleBackColor = True
        '
        'lbproperties
        '
        Me.lbproperties.FormattingEnabled = True
        Me.lbproperties.Location = New System.Drawing.Point(12, 147)
        Me.lbproperties.Name = "lbproperties"
        Me.lbproperties.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbproperties.Size = New System.Drawing.Size(287, 225)
        Me.lbproperties.TabIndex = 13
        '
        'tbCodeOutput
        '
        Me.tbCodeOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCodeOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCodeOutput.Location = New System.Drawing.Point(328, 23)
        Me.tbCodeOutput.Multiline = True
        Me.tbCodeOutput.Name = "tbCodeOutput"
        Me.tbCodeOutput.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbCodeOutput.Size = New System.Drawing.Size(620, 597)
        Me.tbCodeOutput.TabIndex = 14
        Me.tbCodeOutput.WordWrap = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(960, 632)
        Me.Controls.Add(Me.tbCodeOutput)
        Me.Controls.Add(Me.lbproperties)
        Me.Controls.Add(Me.btnRefreshClasslist)
        Me.Controls.Add(Me.lblNamespacesCount)
        Me.Controls.Add(Me.LabelClassesCount)
        Me.Controls.Add(Me.btnCreateCode)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxClasses)
        Me.Controls.Add(Me.ComboBoxNamespaces)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxNamespaces As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxClasses As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbDatagridview As System.Windows.Forms.RadioButton
    Friend WithEvents rbTextbox As System.Windows.Forms.RadioButton
    Friend WithEvents rbListBox As System.Windows.Forms.RadioButton
    Friend WithEvents btnCreateCode As System.Windows.Forms.Button
    Friend WithEvents LabelClassesCount As System.Windows.Forms.Label
    Friend WithEvents lblNamespacesCount As System.Windows.Forms.Label
    Friend WithEvents btnRefreshClasslist As System.Windows.Forms.Button
    Friend WithEvents lbproperties As System.Windows.Forms.ListBox
    Friend WithEvents tbCodeOutput As System.Windows.Forms.TextBox

End Class
