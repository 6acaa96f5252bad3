<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAttachement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAttachement))
        Me.BtnOpen = New System.Windows.Forms.Button
        Me.BtnConnect = New System.Windows.Forms.Button
        Me.RDConnectWindows = New System.Windows.Forms.RadioButton
        Me.RDConnectSql = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtInstanceName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ChBlankPass = New System.Windows.Forms.CheckBox
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.TxtPassword = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.LVData = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MAddFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.MRemoveItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MReverseItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MDeAllItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MAllItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.GBEdit = New System.Windows.Forms.GroupBox
        Me.BtnSave = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDB = New System.Windows.Forms.TextBox
        Me.txtLDF = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PrgDetail = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GBEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnOpen
        '
        Me.BtnOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOpen.Location = New System.Drawing.Point(685, 26)
        Me.BtnOpen.Name = "BtnOpen"
        Me.BtnOpen.Size = New System.Drawing.Size(27, 23)
        Me.BtnOpen.TabIndex = 4
        Me.BtnOpen.Text = "..."
        Me.BtnOpen.UseVisualStyleBackColor = True
        '
        'BtnConnect
        '
        Me.BtnConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnConnect.Location = New System.Drawing.Point(241, 97)
        Me.BtnConnect.Name = "BtnConnect"
        Me.BtnConnect.Size = New System.Drawing.Size(136, 27)
        Me.BtnConnect.TabIndex = 5
        Me.BtnConnect.Text = "افزودن بانك اطلاعاتي"
        Me.BtnConnect.UseVisualStyleBackColor = True
        '
        'RDConnectWindows
        '
        Me.RDConnectWindows.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RDConnectWindows.AutoSize = True
        Me.RDConnectWindows.Checked = True
        Me.RDConnectWindows.ForeColor = System.Drawing.Color.Maroon
        Me.RDConnectWindows.Location = New System.Drawing.Point(207, 13)
        Me.RDConnectWindows.Name = "RDConnectWindows"
        Me.RDConnectWindows.Size = New System.Drawing.Size(170, 17)
        Me.RDConnectWindows.TabIndex = 0
        Me.RDConnectWindows.TabStop = True
        Me.RDConnectWindows.Text = "اتصال از طريق مديريت Windows"
        Me.RDConnectWindows.UseVisualStyleBackColor = True
        '
        'RDConnectSql
        '
        Me.RDConnectSql.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RDConnectSql.AutoSize = True
        Me.RDConnectSql.ForeColor = System.Drawing.Color.Maroon
        Me.RDConnectSql.Location = New System.Drawing.Point(10, 13)
        Me.RDConnectSql.Name = "RDConnectSql"
        Me.RDConnectSql.Size = New System.Drawing.Size(176, 17)
        Me.RDConnectSql.TabIndex = 1
        Me.RDConnectSql.Text = "اتصال از طريق مديريت Sql Server"
        Me.RDConnectSql.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.txtInstanceName)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.RDConnectSql)
        Me.GroupBox1.Controls.Add(Me.RDConnectWindows)
        Me.GroupBox1.Controls.Add(Me.BtnConnect)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(333, 329)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(382, 131)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'txtInstanceName
        '
        Me.txtInstanceName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInstanceName.Location = New System.Drawing.Point(241, 71)
        Me.txtInstanceName.Name = "txtInstanceName"
        Me.txtInstanceName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInstanceName.Size = New System.Drawing.Size(134, 21)
        Me.txtInstanceName.TabIndex = 4
        Me.txtInstanceName.Text = "(LOCAL)"
        Me.txtInstanceName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Maroon
        Me.Label3.Location = New System.Drawing.Point(282, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "نام سرور"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.ChBlankPass)
        Me.GroupBox2.Controls.Add(Me.txtUserName)
        Me.GroupBox2.Controls.Add(Me.TxtPassword)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.lblPassword)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(10, 26)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(226, 96)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'ChBlankPass
        '
        Me.ChBlankPass.AutoSize = True
        Me.ChBlankPass.ForeColor = System.Drawing.Color.Maroon
        Me.ChBlankPass.Location = New System.Drawing.Point(128, 72)
        Me.ChBlankPass.Name = "ChBlankPass"
        Me.ChBlankPass.Size = New System.Drawing.Size(88, 17)
        Me.ChBlankPass.TabIndex = 4
        Me.ChBlankPass.Text = "بدون رمز عبور"
        Me.ChBlankPass.UseVisualStyleBackColor = True
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Location = New System.Drawing.Point(62, 18)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(150, 21)
        Me.txtUserName.TabIndex = 1
        '
        'TxtPassword
        '
        Me.TxtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPassword.Location = New System.Drawing.Point(62, 45)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPassword.Size = New System.Drawing.Size(150, 21)
        Me.TxtPassword.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Maroon
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "نام كاربري"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.ForeColor = System.Drawing.Color.Maroon
        Me.lblPassword.Location = New System.Drawing.Point(11, 48)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(45, 13)
        Me.lblPassword.TabIndex = 3
        Me.lblPassword.Text = "رمز عبور"
        '
        'LVData
        '
        Me.LVData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVData.CheckBoxes = True
        Me.LVData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader5, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader6})
        Me.LVData.ContextMenuStrip = Me.ContextMenuStrip1
        Me.LVData.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.LVData.FullRowSelect = True
        Me.LVData.GridLines = True
        Me.LVData.Location = New System.Drawing.Point(7, 9)
        Me.LVData.Name = "LVData"
        Me.LVData.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LVData.RightToLeftLayout = True
        Me.LVData.Size = New System.Drawing.Size(707, 293)
        Me.LVData.TabIndex = 0
        Me.LVData.UseCompatibleStateImageBehavior = False
        Me.LVData.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "رديف"
        Me.ColumnHeader1.Width = 49
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "نام داده"
        Me.ColumnHeader5.Width = 114
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "mdf"
        Me.ColumnHeader2.Width = 137
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ldf"
        Me.ColumnHeader3.Width = 142
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "path"
        Me.ColumnHeader4.Width = 0
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "توضيحات"
        Me.ColumnHeader6.Width = 377
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MAddFolder, Me.MRemoveItem, Me.ToolStripSeparator3, Me.MReverseItem, Me.MDeAllItem, Me.MAllItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ContextMenuStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(244, 120)
        '
        'MAddFolder
        '
        Me.MAddFolder.Name = "MAddFolder"
        Me.MAddFolder.Size = New System.Drawing.Size(243, 22)
        Me.MAddFolder.Text = "افزودن پوشه فايل mdf"
        '
        'MRemoveItem
        '
        Me.MRemoveItem.Name = "MRemoveItem"
        Me.MRemoveItem.Size = New System.Drawing.Size(243, 22)
        Me.MRemoveItem.Text = "حذف فايل مورد نظر"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(240, 6)
        '
        'MReverseItem
        '
        Me.MReverseItem.Name = "MReverseItem"
        Me.MReverseItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.MReverseItem.Size = New System.Drawing.Size(243, 22)
        Me.MReverseItem.Text = "معكوس گزينه ها"
        '
        'MDeAllItem
        '
        Me.MDeAllItem.Name = "MDeAllItem"
        Me.MDeAllItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.MDeAllItem.Size = New System.Drawing.Size(243, 22)
        Me.MDeAllItem.Text = "تمام گزينه ها بدون انتخاب"
        '
        'MAllItem
        '
        Me.MAllItem.Name = "MAllItem"
        Me.MAllItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.MAllItem.Size = New System.Drawing.Size(243, 22)
        Me.MAllItem.Text = "انتخاب تمام گزينه ها"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "dbs.ico")
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.SelectedPath = "c:\"
        '
        'GBEdit
        '
        Me.GBEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBEdit.Controls.Add(Me.BtnSave)
        Me.GBEdit.Controls.Add(Me.Label5)
        Me.GBEdit.Controls.Add(Me.txtDB)
        Me.GBEdit.Controls.Add(Me.txtLDF)
        Me.GBEdit.Controls.Add(Me.Label1)
        Me.GBEdit.Enabled = False
        Me.GBEdit.Location = New System.Drawing.Point(12, 330)
        Me.GBEdit.Name = "GBEdit"
        Me.GBEdit.Size = New System.Drawing.Size(316, 130)
        Me.GBEdit.TabIndex = 3
        Me.GBEdit.TabStop = False
        '
        'BtnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.Location = New System.Drawing.Point(236, 94)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(69, 27)
        Me.BtnSave.TabIndex = 3
        Me.BtnSave.Text = "ويرايش"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Location = New System.Drawing.Point(275, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "نام ldf"
        '
        'txtDB
        '
        Me.txtDB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDB.Location = New System.Drawing.Point(6, 43)
        Me.txtDB.Name = "txtDB"
        Me.txtDB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDB.Size = New System.Drawing.Size(255, 21)
        Me.txtDB.TabIndex = 1
        '
        'txtLDF
        '
        Me.txtLDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLDF.Location = New System.Drawing.Point(6, 70)
        Me.txtLDF.Name = "txtLDF"
        Me.txtLDF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLDF.Size = New System.Drawing.Size(255, 21)
        Me.txtLDF.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(269, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "نام داده"
        '
        'PrgDetail
        '
        Me.PrgDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrgDetail.Location = New System.Drawing.Point(7, 308)
        Me.PrgDetail.Name = "PrgDetail"
        Me.PrgDetail.Size = New System.Drawing.Size(707, 23)
        Me.PrgDetail.TabIndex = 1
        '
        'FrmAttachement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.ClientSize = New System.Drawing.Size(723, 465)
        Me.Controls.Add(Me.PrgDetail)
        Me.Controls.Add(Me.GBEdit)
        Me.Controls.Add(Me.LVData)
        Me.Controls.Add(Me.BtnOpen)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimumSize = New System.Drawing.Size(506, 217)
        Me.Name = "FrmAttachement"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "افزودن بانك اطلاعاتي به پايگاه اطلاعاتي Sql"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GBEdit.ResumeLayout(False)
        Me.GBEdit.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnOpen As System.Windows.Forms.Button
    Friend WithEvents BtnConnect As System.Windows.Forms.Button
    Friend WithEvents RDConnectWindows As System.Windows.Forms.RadioButton
    Friend WithEvents RDConnectSql As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents ChBlankPass As System.Windows.Forms.CheckBox
    Friend WithEvents LVData As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MAddFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MRemoveItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GBEdit As System.Windows.Forms.GroupBox
    Friend WithEvents txtDB As System.Windows.Forms.TextBox
    Friend WithEvents txtLDF As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MReverseItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MDeAllItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MAllItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrgDetail As System.Windows.Forms.ProgressBar
    Friend WithEvents txtInstanceName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
