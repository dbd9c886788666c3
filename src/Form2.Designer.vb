<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Me.CheckedListBox_Pozycje = New System.Windows.Forms.CheckedListBox()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Anuluj = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckedListBox_Pozycje
        '
        Me.CheckedListBox_Pozycje.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox_Pozycje.CheckOnClick = True
        Me.CheckedListBox_Pozycje.FormattingEnabled = True
        Me.CheckedListBox_Pozycje.Location = New System.Drawing.Point(12, 12)
        Me.CheckedListBox_Pozycje.Name = "CheckedListBox_Pozycje"
        Me.CheckedListBox_Pozycje.Size = New System.Drawing.Size(410, 289)
        Me.CheckedListBox_Pozycje.TabIndex = 0
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_OK.Location = New System.Drawing.Point(266, 312)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 27)
        Me.Button_OK.TabIndex = 1
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Anuluj
        '
        Me.Button_Anuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Anuluj.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Anuluj.Location = New System.Drawing.Point(347, 312)
        Me.Button_Anuluj.Name = "Button_Anuluj"
        Me.Button_Anuluj.Size = New System.Drawing.Size(75, 27)
        Me.Button_Anuluj.TabIndex = 2
        Me.Button_Anuluj.Text = "Anuluj"
        Me.Button_Anuluj.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AcceptButton = Me.Button_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Anuluj
        Me.ClientSize = New System.Drawing.Size(434, 351)
        Me.Controls.Add(Me.Button_Anuluj)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.CheckedListBox_Pozycje)
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Eksport atrybutów"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CheckedListBox_Pozycje As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Anuluj As System.Windows.Forms.Button
End Class
