<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColumnConverterForm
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.varSelector = New SAS.EG.Controls.SASVariableSelector
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbInputType = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbInputFormat = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cbOutputFormat = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cbOutputType = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.tbNewColumnName = New System.Windows.Forms.TextBox
        Me.cbColumnLength = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(393, 481)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "Run"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(501, 481)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'varSelector
        '
        Me.varSelector.CacheDirtyFlag = False
        Me.varSelector.CachePath = Nothing
        Me.varSelector.ColumnRolesTitle = ""
        Me.varSelector.ColumnsToAssignTitle = ""
        Me.varSelector.Location = New System.Drawing.Point(28, 28)
        Me.varSelector.Name = "varSelector"
        Me.varSelector.Size = New System.Drawing.Size(387, 217)
        Me.varSelector.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 294)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "The 'Column to convert' is a"
        '
        'cbInputType
        '
        Me.cbInputType.FormattingEnabled = True
        Me.cbInputType.Items.AddRange(New Object() {"Character", "Numeric", "SAS Date", "SAS Date Time"})
        Me.cbInputType.Location = New System.Drawing.Point(221, 286)
        Me.cbInputType.Name = "cbInputType"
        Me.cbInputType.Size = New System.Drawing.Size(163, 21)
        Me.cbInputType.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(334, 299)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(0, 13)
        Me.Label3.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(25, 325)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(126, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "With values that look like"
        '
        'cbInputFormat
        '
        Me.cbInputFormat.FormattingEnabled = True
        Me.cbInputFormat.Location = New System.Drawing.Point(221, 322)
        Me.cbInputFormat.Name = "cbInputFormat"
        Me.cbInputFormat.Size = New System.Drawing.Size(163, 21)
        Me.cbInputFormat.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(25, 434)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Format the new values to look like"
        '
        'cbOutputFormat
        '
        Me.cbOutputFormat.FormattingEnabled = True
        Me.cbOutputFormat.Location = New System.Drawing.Point(221, 431)
        Me.cbOutputFormat.Name = "cbOutputFormat"
        Me.cbOutputFormat.Size = New System.Drawing.Size(163, 21)
        Me.cbOutputFormat.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(25, 398)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(121, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Make the new column a"
        '
        'cbOutputType
        '
        Me.cbOutputType.FormattingEnabled = True
        Me.cbOutputType.Items.AddRange(New Object() {"Character", "Numeric", "SAS Date", "SAS Date Time"})
        Me.cbOutputType.Location = New System.Drawing.Point(221, 395)
        Me.cbOutputType.Name = "cbOutputType"
        Me.cbOutputType.Size = New System.Drawing.Size(163, 21)
        Me.cbOutputType.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 395)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(25, 363)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(165, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Create a new column and name it"
        '
        'tbNewColumnName
        '
        Me.tbNewColumnName.Location = New System.Drawing.Point(221, 360)
        Me.tbNewColumnName.Name = "tbNewColumnName"
        Me.tbNewColumnName.Size = New System.Drawing.Size(163, 20)
        Me.tbNewColumnName.TabIndex = 17
        '
        'cbColumnLength
        '
        Me.cbColumnLength.Enabled = False
        Me.cbColumnLength.FormattingEnabled = True
        Me.cbColumnLength.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25"})
        Me.cbColumnLength.Location = New System.Drawing.Point(501, 398)
        Me.cbColumnLength.Name = "cbColumnLength"
        Me.cbColumnLength.Size = New System.Drawing.Size(53, 21)
        Me.cbColumnLength.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(401, 403)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "with a length of"
        '
        'ColumnConverterForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(608, 521)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cbColumnLength)
        Me.Controls.Add(Me.tbNewColumnName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbOutputType)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cbOutputFormat)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cbInputFormat)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbInputType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.varSelector)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Name = "ColumnConverterForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ColumnConverter - custom add-in task created for SAS Enterprise Guide 4.2 (10-1" & _
            "3-2009)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents varSelector As SAS.EG.Controls.SASVariableSelector
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbInputType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbInputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbOutputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbOutputType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbNewColumnName As System.Windows.Forms.TextBox
    Friend WithEvents cbColumnLength As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
