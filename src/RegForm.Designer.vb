<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblkey = New System.Windows.Forms.Label()
        Me.txtinput = New System.Windows.Forms.TextBox()
        Me.lblmessage = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblkey
        '
        Me.lblkey.AutoSize = True
        Me.lblkey.Location = New System.Drawing.Point(12, 15)
        Me.lblkey.Name = "lblkey"
        Me.lblkey.Text = "Cheie de inregistrare:"
        '
        'txtinput
        '
        Me.txtinput.Location = New System.Drawing.Point(12, 35)
        Me.txtinput.Name = "txtinput"
        Me.txtinput.Size = New System.Drawing.Size(300, 20)
        '
        'lblmessage
        '
        Me.lblmessage.AutoSize = True
        Me.lblmessage.ForeColor = System.Drawing.Color.Red
        Me.lblmessage.Location = New System.Drawing.Point(12, 65)
        Me.lblmessage.Name = "lblmessage"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(237, 90)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        '
        'RegForm
        '
        Me.AcceptButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(324, 125)
        Me.Controls.Add(Me.lblkey)
        Me.Controls.Add(Me.txtinput)
        Me.Controls.Add(Me.lblmessage)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "RegForm"
        Me.Text = "Pretserver - inregistrare"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblkey As System.Windows.Forms.Label
    Friend WithEvents txtinput As System.Windows.Forms.TextBox
    Friend WithEvents lblmessage As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
