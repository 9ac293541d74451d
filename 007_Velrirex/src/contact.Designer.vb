<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class contact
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
        Me.CmainBuilder1 = New Velrirex.cmainBuilder()
        Me.SuspendLayout()
        '
        'CmainBuilder1
        '
        Me.CmainBuilder1.AutoScroll = True
        Me.CmainBuilder1.current_list_id = 0
        Me.CmainBuilder1.current_template_id = 0
        Me.CmainBuilder1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmainBuilder1.Location = New System.Drawing.Point(0, 0)
        Me.CmainBuilder1.Name = "CmainBuilder1"
        Me.CmainBuilder1.Size = New System.Drawing.Size(768, 595)
        Me.CmainBuilder1.TabIndex = 0
        Me.CmainBuilder1.wasrecall = False
        '
        'contact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(768, 595)
        Me.Controls.Add(Me.CmainBuilder1)
        Me.Name = "contact"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "contact"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmainBuilder1 As Velrirex.cmainBuilder
End Class
