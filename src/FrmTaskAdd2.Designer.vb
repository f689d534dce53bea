<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTaskAdd2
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
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTaskAdd2))
        Me.Label1 = New System.Windows.Forms.Label
        Me.ItemTitle = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.AllNum = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ItemContext = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.SoUrl = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.IfGetCompanyInfo = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.AllPage = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "任务名称:"
        '
        'ItemTitle
        '
        Me.ItemTitle.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ItemTitle.Location = New System.Drawing.Point(77, 16)
        Me.ItemTitle.Name = "ItemTitle"
        Me.ItemTitle.Size = New System.Drawing.Size(188, 21)
        Me.ItemTitle.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "企业数量:"
        '
        'AllNum
        '
        Me.AllNum.AutoSize = True
        Me.AllNum.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.AllNum.ForeColor = System.Drawing.Color.Red
        Me.AllNum.Location = New System.Drawing.Point(77, 55)
        Me.AllNum.Name = "AllNum"
        Me.AllNum.Size = New System.Drawing.Size(47, 12)
        Me.AllNum.TabIndex = 3
        Me.AllNum.Text = "AllNum"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 87)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "任务备注:"
        '
        'ItemContext
        '
        Me.ItemContext.Location = New System.Drawing.Point(77, 83)
        Me.ItemContext.Multiline = True
        Me.ItemContext.Name = "ItemContext"
        Me.ItemContext.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ItemContext.Size = New System.Drawing.Size(188, 75)
        Me.ItemContext.TabIndex = 5
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(109, 200)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "确定(&O)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(190, 200)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 7
        Me.Button2.Text = "取消(&X)"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'SoUrl
        '
        Me.SoUrl.AutoSize = True
        Me.SoUrl.Location = New System.Drawing.Point(12, 193)
        Me.SoUrl.Name = "SoUrl"
        Me.SoUrl.Size = New System.Drawing.Size(35, 12)
        Me.SoUrl.TabIndex = 8
        Me.SoUrl.Text = "SoUrl"
        Me.SoUrl.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(143, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "家企业"
        '
        'IfGetCompanyInfo
        '
        Me.IfGetCompanyInfo.AutoSize = True
        Me.IfGetCompanyInfo.Location = New System.Drawing.Point(77, 169)
        Me.IfGetCompanyInfo.Name = "IfGetCompanyInfo"
        Me.IfGetCompanyInfo.Size = New System.Drawing.Size(120, 16)
        Me.IfGetCompanyInfo.TabIndex = 11
        Me.IfGetCompanyInfo.Text = "采集公司介绍资料"
        Me.IfGetCompanyInfo.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 170)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "关联采集:"
        '
        'AllPage
        '
        Me.AllPage.AutoSize = True
        Me.AllPage.Location = New System.Drawing.Point(12, 205)
        Me.AllPage.Name = "AllPage"
        Me.AllPage.Size = New System.Drawing.Size(47, 12)
        Me.AllPage.TabIndex = 13
        Me.AllPage.Text = "AllPage"
        Me.AllPage.Visible = False
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(212, 55)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(53, 12)
        Me.LinkLabel1.TabIndex = 14
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "核对数量"
        '
        'FrmTaskAdd2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(291, 237)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.AllPage)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.IfGetCompanyInfo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SoUrl)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ItemContext)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.AllNum)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ItemTitle)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTaskAdd2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "任务名称"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ItemTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AllNum As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ItemContext As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents SoUrl As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents IfGetCompanyInfo As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents AllPage As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
End Class
