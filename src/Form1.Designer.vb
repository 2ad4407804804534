<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form1))
        Label1 = New Label()
        Panel1 = New Panel()
        AboutBtn = New Button()
        NewTitleTxt = New TextBox()
        RefreshBtn = New Button()
        ProcessListView = New ListView()
        ChangeBtn = New Button()
        Panel4 = New Panel()
        Panel3 = New Panel()
        Panel2 = New Panel()
        Panel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Segoe UI", 9.75F, FontStyle.Regular, GraphicsUnit.Point)
        Label1.Location = New Point(10, 283)
        Label1.Name = "Label1"
        Label1.Size = New Size(86, 17)
        Label1.TabIndex = 4
        Label1.Text = "Window Title:"
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(AboutBtn)
        Panel1.Controls.Add(NewTitleTxt)
        Panel1.Controls.Add(RefreshBtn)
        Panel1.Controls.Add(Label1)
        Panel1.Controls.Add(ProcessListView)
        Panel1.Controls.Add(ChangeBtn)
        Panel1.Controls.Add(Panel4)
        Panel1.Controls.Add(Panel3)
        Panel1.Controls.Add(Panel2)
        Panel1.Dock = DockStyle.Left
        Panel1.Location = New Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(519, 354)
        Panel1.TabIndex = 6
        ' 
        ' AboutBtn
        ' 
        AboutBtn.FlatStyle = FlatStyle.Flat
        AboutBtn.Location = New Point(10, 313)
        AboutBtn.Name = "AboutBtn"
        AboutBtn.Size = New Size(499, 29)
        AboutBtn.TabIndex = 8
        AboutBtn.Text = "Info"
        AboutBtn.UseVisualStyleBackColor = True
        ' 
        ' NewTitleTxt
        ' 
        NewTitleTxt.BorderStyle = BorderStyle.FixedSingle
        NewTitleTxt.Font = New Font("Segoe UI", 12F, FontStyle.Regular, GraphicsUnit.Point)
        NewTitleTxt.Location = New Point(102, 278)
        NewTitleTxt.Name = "NewTitleTxt"
        NewTitleTxt.Size = New Size(194, 29)
        NewTitleTxt.TabIndex = 3
        ' 
        ' RefreshBtn
        ' 
        RefreshBtn.FlatStyle = FlatStyle.Flat
        RefreshBtn.Location = New Point(408, 278)
        RefreshBtn.Name = "RefreshBtn"
        RefreshBtn.Size = New Size(100, 29)
        RefreshBtn.TabIndex = 7
        RefreshBtn.Text = "Refresh"
        RefreshBtn.UseVisualStyleBackColor = True
        ' 
        ' ProcessListView
        ' 
        ProcessListView.Dock = DockStyle.Top
        ProcessListView.Location = New Point(10, 10)
        ProcessListView.MultiSelect = False
        ProcessListView.Name = "ProcessListView"
        ProcessListView.Size = New Size(499, 264)
        ProcessListView.TabIndex = 3
        ProcessListView.UseCompatibleStateImageBehavior = False
        ' 
        ' ChangeBtn
        ' 
        ChangeBtn.FlatStyle = FlatStyle.Flat
        ChangeBtn.Location = New Point(302, 278)
        ChangeBtn.Name = "ChangeBtn"
        ChangeBtn.Size = New Size(100, 29)
        ChangeBtn.TabIndex = 6
        ChangeBtn.Text = "Update"
        ChangeBtn.UseVisualStyleBackColor = True
        ' 
        ' Panel4
        ' 
        Panel4.Dock = DockStyle.Right
        Panel4.Location = New Point(509, 10)
        Panel4.Name = "Panel4"
        Panel4.Size = New Size(10, 344)
        Panel4.TabIndex = 2
        ' 
        ' Panel3
        ' 
        Panel3.Dock = DockStyle.Left
        Panel3.Location = New Point(0, 10)
        Panel3.Name = "Panel3"
        Panel3.Size = New Size(10, 344)
        Panel3.TabIndex = 1
        ' 
        ' Panel2
        ' 
        Panel2.Dock = DockStyle.Top
        Panel2.Location = New Point(0, 0)
        Panel2.Name = "Panel2"
        Panel2.Size = New Size(519, 10)
        Panel2.TabIndex = 0
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(517, 354)
        Controls.Add(Panel1)
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "Form1"
        Text = "Window Title Changer - Contoso Tools"
        Panel1.ResumeLayout(False)
        Panel1.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents SRNO As DataGridViewTextBoxColumn
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents AboutBtn As Button
    Friend WithEvents RefreshBtn As Button
    Friend WithEvents ChangeBtn As Button
    Friend WithEvents NewTitleTxt As TextBox
    Friend WithEvents ProcessListView As ListView
    Friend WithEvents Panel4 As Panel

End Class
