Public Class RegForm

    Public Sub New()
        InitializeComponent()
        txtinput.Text = My.Settings.RegKey
    End Sub

    ''' <summary>
    ''' True when the key is not empty and equals the code.
    ''' </summary>
    Public Function ValidateRegkey(ByVal key As String, ByVal code As String) As Boolean
        Return key <> "" AndAlso key = code
    End Function

    ''' <summary>
    ''' The MD5 of the text, as hex digits.
    ''' </summary>
    Public Function StringMD5(ByVal text As String) As String
        Dim hash As Byte() = MD5.Create().ComputeHash(Encoding.ASCII.GetBytes(text))
        Return BitConverter.ToString(hash).Replace("-", "")
    End Function

    ''' <summary>
    ''' The physical address of the first network interface of this machine that has one.
    ''' </summary>
    Public ReadOnly Property MacAddress() As String
        Get
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                Dim address As String = nic.GetPhysicalAddress().ToString
                If address <> "" Then Return address
            Next
            Return ""
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtinput.Text.Trim = "" Then
            lblmessage.Text = "Introduceti cheia de inregistrare!"
        ElseIf ValidateRegkey(txtinput.Text.Trim, StringMD5(My.Settings.port.ToString & MacAddress)) <> True Then
            lblmessage.Text = "Cheie de inregistrare invalida!"
        Else
            My.Settings.RegKey = txtinput.Text.Trim
            My.Settings.Save()
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
