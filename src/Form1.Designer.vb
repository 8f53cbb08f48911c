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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btSync = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.btFindSync = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btSync
        '
        Me.btSync.Location = New System.Drawing.Point(34, 143)
        Me.btSync.Name = "btSync"
        Me.btSync.Size = New System.Drawing.Size(84, 23)
        Me.btSync.TabIndex = 0
        Me.btSync.Text = "Sync All Vat"
        Me.btSync.UseVisualStyleBackColor = True
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(242, 143)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(74, 23)
        Me.btClose.TabIndex = 2
        Me.btClose.Text = "Exit"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'btFindSync
        '
        Me.btFindSync.Location = New System.Drawing.Point(136, 143)
        Me.btFindSync.Name = "btFindSync"
        Me.btFindSync.Size = New System.Drawing.Size(84, 23)
        Me.btFindSync.TabIndex = 3
        Me.btFindSync.Text = "Find & Sync Vat"
        Me.btFindSync.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(34, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(282, 131)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 186)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btFindSync)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btSync)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VAT Sync"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btSync As Button
    Friend WithEvents btClose As Button
    Friend WithEvents btFindSync As Button
    Friend WithEvents Label1 As Label
End Class
