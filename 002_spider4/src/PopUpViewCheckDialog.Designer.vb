<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PopUpViewCheckDialog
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
        Me.lbl_Message = New System.Windows.Forms.Label
        Me.listView_Rows = New System.Windows.Forms.ListView
        Me.col_Path = New System.Windows.Forms.ColumnHeader
        Me.col_SHA1 = New System.Windows.Forms.ColumnHeader
        Me.col_DateAdded = New System.Windows.Forms.ColumnHeader
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Message
        '
        Me.lbl_Message.Location = New System.Drawing.Point(12, 9)
        Me.lbl_Message.Name = "lbl_Message"
        Me.lbl_Message.Size = New System.Drawing.Size(560, 52)
        Me.lbl_Message.TabIndex = 3
        '
        'listView_Rows
        '
        Me.listView_Rows.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listView_Rows.CheckBoxes = True
        Me.listView_Rows.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_Path, Me.col_SHA1, Me.col_DateAdded})
        Me.listView_Rows.FullRowSelect = True
        Me.listView_Rows.Location = New System.Drawing.Point(12, 64)
        Me.listView_Rows.Name = "listView_Rows"
        Me.listView_Rows.Size = New System.Drawing.Size(560, 250)
        Me.listView_Rows.TabIndex = 0
        Me.listView_Rows.UseCompatibleStateImageBehavior = False
        Me.listView_Rows.View = System.Windows.Forms.View.Details
        '
        'col_Path
        '
        Me.col_Path.Text = "Path"
        Me.col_Path.Width = 280
        '
        'col_SHA1
        '
        Me.col_SHA1.Text = "SHA1"
        Me.col_SHA1.Width = 140
        '
        'col_DateAdded
        '
        Me.col_DateAdded.Text = "Date added"
        Me.col_DateAdded.Width = 120
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(416, 324)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 1
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(497, 324)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 2
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'PopUpViewCheckDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(584, 359)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.listView_Rows)
        Me.Controls.Add(Me.lbl_Message)
        Me.MinimizeBox = False
        Me.Name = "PopUpViewCheckDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PopUpViewCheckDialog"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_Message As System.Windows.Forms.Label
    Friend WithEvents listView_Rows As System.Windows.Forms.ListView
    Friend WithEvents col_Path As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_SHA1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_DateAdded As System.Windows.Forms.ColumnHeader
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
