<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomFormat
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
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btn_Remove = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_add = New System.Windows.Forms.Button()
        Me.btn_RemoveAll = New System.Windows.Forms.Button()
        Me.btn_addAll = New System.Windows.Forms.Button()
        Me.lst_exportToCsv = New System.Windows.Forms.ListBox()
        Me.lst_AvailableField = New System.Windows.Forms.ListBox()
        Me.btn_SaveFormat = New System.Windows.Forms.Button()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(252, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 128
        Me.Label3.Text = "Export to File"
        '
        'btn_Remove
        '
        Me.btn_Remove.Location = New System.Drawing.Point(192, 132)
        Me.btn_Remove.Name = "btn_Remove"
        Me.btn_Remove.Size = New System.Drawing.Size(42, 23)
        Me.btn_Remove.TabIndex = 126
        Me.btn_Remove.Text = "<"
        Me.btn_Remove.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 127
        Me.Label2.Text = "Availalbe Field"
        '
        'btn_add
        '
        Me.btn_add.Location = New System.Drawing.Point(192, 49)
        Me.btn_add.Name = "btn_add"
        Me.btn_add.Size = New System.Drawing.Size(42, 23)
        Me.btn_add.TabIndex = 125
        Me.btn_add.Text = ">"
        Me.btn_add.UseVisualStyleBackColor = True
        '
        'btn_RemoveAll
        '
        Me.btn_RemoveAll.Location = New System.Drawing.Point(192, 161)
        Me.btn_RemoveAll.Name = "btn_RemoveAll"
        Me.btn_RemoveAll.Size = New System.Drawing.Size(42, 23)
        Me.btn_RemoveAll.TabIndex = 124
        Me.btn_RemoveAll.Text = "<<"
        Me.btn_RemoveAll.UseVisualStyleBackColor = True
        '
        'btn_addAll
        '
        Me.btn_addAll.Location = New System.Drawing.Point(192, 79)
        Me.btn_addAll.Name = "btn_addAll"
        Me.btn_addAll.Size = New System.Drawing.Size(42, 23)
        Me.btn_addAll.TabIndex = 123
        Me.btn_addAll.Text = ">>"
        Me.btn_addAll.UseVisualStyleBackColor = True
        '
        'lst_exportToCsv
        '
        Me.lst_exportToCsv.FormattingEnabled = True
        Me.lst_exportToCsv.Location = New System.Drawing.Point(252, 30)
        Me.lst_exportToCsv.Name = "lst_exportToCsv"
        Me.lst_exportToCsv.Size = New System.Drawing.Size(156, 225)
        Me.lst_exportToCsv.TabIndex = 120
        '
        'lst_AvailableField
        '
        Me.lst_AvailableField.FormattingEnabled = True
        Me.lst_AvailableField.Location = New System.Drawing.Point(16, 29)
        Me.lst_AvailableField.Name = "lst_AvailableField"
        Me.lst_AvailableField.Size = New System.Drawing.Size(156, 225)
        Me.lst_AvailableField.TabIndex = 119
        '
        'btn_SaveFormat
        '
        Me.btn_SaveFormat.Location = New System.Drawing.Point(122, 284)
        Me.btn_SaveFormat.Name = "btn_SaveFormat"
        Me.btn_SaveFormat.Size = New System.Drawing.Size(75, 23)
        Me.btn_SaveFormat.TabIndex = 131
        Me.btn_SaveFormat.Text = "Save Format"
        Me.btn_SaveFormat.UseVisualStyleBackColor = True
        '
        'btn_Close
        '
        Me.btn_Close.Location = New System.Drawing.Point(206, 284)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(75, 23)
        Me.btn_Close.TabIndex = 130
        Me.btn_Close.Text = "Close"
        Me.btn_Close.UseVisualStyleBackColor = True
        '
        'frmCustomFormat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 322)
        Me.Controls.Add(Me.btn_SaveFormat)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btn_Remove)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btn_add)
        Me.Controls.Add(Me.btn_RemoveAll)
        Me.Controls.Add(Me.btn_addAll)
        Me.Controls.Add(Me.lst_exportToCsv)
        Me.Controls.Add(Me.lst_AvailableField)
        Me.Name = "frmCustomFormat"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Custom Format"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_Remove As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_add As System.Windows.Forms.Button
    Friend WithEvents btn_RemoveAll As System.Windows.Forms.Button
    Friend WithEvents btn_addAll As System.Windows.Forms.Button
    Friend WithEvents lst_exportToCsv As System.Windows.Forms.ListBox
    Friend WithEvents lst_AvailableField As System.Windows.Forms.ListBox
    Friend WithEvents btn_SaveFormat As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
End Class
