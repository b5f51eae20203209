<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDuplicates
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblHelp As System.Windows.Forms.Label
    Friend WithEvents lvDups As System.Windows.Forms.ListView
    Friend WithEvents chFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents chRenamed As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRename As System.Windows.Forms.Button
    Friend WithEvents grpRename As System.Windows.Forms.GroupBox
    Friend WithEvents txtNewName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblHelp = New System.Windows.Forms.Label()
        Me.lvDups = New System.Windows.Forms.ListView()
        Me.chFile = New System.Windows.Forms.ColumnHeader()
        Me.chRenamed = New System.Windows.Forms.ColumnHeader()
        Me.txtNewName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRename = New System.Windows.Forms.Button()
        Me.grpRename = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.grpRename.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(190, 440)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(280, 440)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.Controls.Add(Me.lblHelp)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(375, 95)
        Me.Panel1.TabIndex = 2
        '
        'lblHelp
        '
        Me.lblHelp.Location = New System.Drawing.Point(5, 5)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(360, 85)
        Me.lblHelp.TabIndex = 0
        Me.lblHelp.Text = "fill in"
        '
        'lvDups
        '
        Me.lvDups.CheckBoxes = True
        Me.lvDups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chFile, Me.chRenamed})
        Me.lvDups.Location = New System.Drawing.Point(35, 145)
        Me.lvDups.Name = "lvDups"
        Me.lvDups.Size = New System.Drawing.Size(300, 160)
        Me.lvDups.TabIndex = 3
        Me.lvDups.View = System.Windows.Forms.View.Details
        '
        'chFile
        '
        Me.chFile.Text = "Name in File"
        Me.chFile.Width = 140
        '
        'chRenamed
        '
        Me.chRenamed.Text = "Renamed"
        Me.chRenamed.Width = 156
        '
        'txtNewName
        '
        Me.txtNewName.Location = New System.Drawing.Point(35, 325)
        Me.txtNewName.Name = "txtNewName"
        Me.txtNewName.Size = New System.Drawing.Size(300, 20)
        Me.txtNewName.TabIndex = 4
        Me.txtNewName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(35, 310)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 23)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "2. Edit the new name:"
        '
        'btnRename
        '
        Me.btnRename.Location = New System.Drawing.Point(20, 255)
        Me.btnRename.Name = "btnRename"
        Me.btnRename.TabIndex = 6
        Me.btnRename.Text = "Rename"
        '
        'grpRename
        '
        Me.grpRename.Controls.Add(Me.Label4)
        Me.grpRename.Controls.Add(Me.Label2)
        Me.grpRename.Controls.Add(Me.btnRename)
        Me.grpRename.Controls.Add(Me.Label3)
        Me.grpRename.Location = New System.Drawing.Point(15, 110)
        Me.grpRename.Name = "grpRename"
        Me.grpRename.Size = New System.Drawing.Size(340, 310)
        Me.grpRename.TabIndex = 7
        Me.grpRename.TabStop = False
        Me.grpRename.Text = "Rename "
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(270, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "1. Select all variations of the same name"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 240)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(185, 23)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "3. Rename items"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 285)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(290, 23)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "4. Repeat for other names, if necessary"
        '
        'frmDuplicates
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(369, 473)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtNewName)
        Me.Controls.Add(Me.lvDups)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpRename)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDuplicates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmDuplicates"
        Me.Panel1.ResumeLayout(False)
        Me.grpRename.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
