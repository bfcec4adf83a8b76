<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Main
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Main))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Ts_ToolBar = New System.Windows.Forms.ToolStrip()
        Me.Tsb_Add = New System.Windows.Forms.ToolStripButton()
        Me.Tsb_Edit = New System.Windows.Forms.ToolStripButton()
        Me.Tsb_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Tsb_Active = New System.Windows.Forms.ToolStripButton()
        Me.Tsb_NotActive = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Tsb_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Tsb_About = New System.Windows.Forms.ToolStripButton()
        Me.Sts_StatusBar = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Ts_ToolBar.SuspendLayout()
        Me.Sts_StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Location = New System.Drawing.Point(6, 33)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(767, 294)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Ts_ToolBar
        '
        Me.Ts_ToolBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tsb_Add, Me.Tsb_Edit, Me.Tsb_Delete, Me.ToolStripSeparator1, Me.Tsb_Active, Me.Tsb_NotActive, Me.ToolStripSeparator2, Me.Tsb_Refresh, Me.ToolStripSeparator3, Me.Tsb_About})
        Me.Ts_ToolBar.Location = New System.Drawing.Point(0, 0)
        Me.Ts_ToolBar.Name = "Ts_ToolBar"
        Me.Ts_ToolBar.Size = New System.Drawing.Size(785, 25)
        Me.Ts_ToolBar.TabIndex = 3
        Me.Ts_ToolBar.Text = "ToolStrip1"
        '
        'Tsb_Add
        '
        Me.Tsb_Add.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Tsb_Add.Image = CType(resources.GetObject("Tsb_Add.Image"), System.Drawing.Image)
        Me.Tsb_Add.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsb_Add.Name = "Tsb_Add"
        Me.Tsb_Add.Size = New System.Drawing.Size(36, 22)
        Me.Tsb_Add.Text = "增加"
        '
        'Tsb_Edit
        '
        Me.Tsb_Edit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Tsb_Edit.Image = CType(resources.GetObject("Tsb_Edit.Image"), System.Drawing.Image)
        Me.Tsb_Edit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsb_Edit.Name = "Tsb_Edit"
        Me.Tsb_Edit.Size = New System.Drawing.Size(36, 22)
        Me.Tsb_Edit.Text = "编辑"
        '
        'Tsb_Delete
        '
        Me.Tsb_Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Tsb_Delete.Image = CType(resources.GetObject("Tsb_Delete.Image"), System.Drawing.Image)
        Me.Tsb_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsb_Delete.Name = "Tsb_Delete"
        Me.Tsb_Delete.Size = New System.Drawing.Size(36, 22)
        Me.Tsb_Delete.Text = "删除"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'Tsb_Active
        '
        Me.Tsb_Active.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Tsb_Active.Image = CType(resources.GetObject("Tsb_Active.Image"), System.Drawing.Image)
        Me.Tsb_Active.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsb_Active.Name = "Tsb_Active"
        Me.Tsb_Active.Size = New System.Drawing.Size(36, 22)
        Me.Tsb_Active.Text = "启用"
        '
        'Tsb_NotActive
        '
        Me.Tsb_NotActive.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Tsb_NotActive.Image = CType(resources.GetObject("Tsb_NotActive.Image"), System.Drawing.Image)
        Me.Tsb_NotActive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsb_NotActive.Name = "Tsb_NotActive"
        Me.Tsb_NotActive.Size = New System.Drawing.Size(36, 22)
        Me.Tsb_NotActive.Text = "停用"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'Tsb_Refresh
        '
        Me.Tsb_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Tsb_Refresh.Image = CType(resources.GetObject("Tsb_Refresh.Image"), System.Drawing.Image)
        Me.Tsb_Refresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsb_Refresh.Name = "Tsb_Refresh"
        Me.Tsb_Refresh.Size = New System.Drawing.Size(36, 22)
        Me.Tsb_Refresh.Text = "刷新"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'Tsb_About
        '
        Me.Tsb_About.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Tsb_About.Image = CType(resources.GetObject("Tsb_About.Image"), System.Drawing.Image)
        Me.Tsb_About.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsb_About.Name = "Tsb_About"
        Me.Tsb_About.Size = New System.Drawing.Size(36, 22)
        Me.Tsb_About.Text = "关于"
        '
        'Sts_StatusBar
        '
        Me.Sts_StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.Sts_StatusBar.Location = New System.Drawing.Point(0, 330)
        Me.Sts_StatusBar.Name = "Sts_StatusBar"
        Me.Sts_StatusBar.Size = New System.Drawing.Size(785, 22)
        Me.Sts_StatusBar.TabIndex = 4
        Me.Sts_StatusBar.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(44, 17)
        Me.ToolStripStatusLabel1.Text = "就绪。"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frm_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(785, 352)
        Me.Controls.Add(Me.Sts_StatusBar)
        Me.Controls.Add(Me.Ts_ToolBar)
        Me.Controls.Add(Me.ListView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "本地用户管理器"
        Me.Ts_ToolBar.ResumeLayout(False)
        Me.Ts_ToolBar.PerformLayout()
        Me.Sts_StatusBar.ResumeLayout(False)
        Me.Sts_StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Ts_ToolBar As System.Windows.Forms.ToolStrip
    Friend WithEvents Tsb_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsb_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsb_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Tsb_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sts_StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Tsb_Active As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsb_NotActive As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Tsb_About As System.Windows.Forms.ToolStripButton

End Class
