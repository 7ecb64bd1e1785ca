' The registration key check that guards the start, through Main and the dialog it creates.
Public Class RegistrationTests

    <Fact>
    Public Sub MainWithWrongKeyEndsBeforeOpeningTheDatabase()
        Dim database As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString & ".db")
        ' Opening a SQLite file creates it, so a missing file shows Main stopped before opening
        ' the database.
        My.Settings.pathdb = database
        My.Settings.RegKey = "wrong key"

        Global.Pretserver.Pretserver.Main()

        Assert.False(File.Exists(database))
    End Sub

    <Fact>
    Public Sub OkRefusesEmptyFieldAndWrongKeyStoringNothing()
        ' Emptied first so the check below proves neither click saved a key; the text the
        ' constructor loads is overwritten in the loop.
        My.Settings.RegKey = ""
        Using f As New RegForm
            f.Show()
            For Each key As String In {"", "wrong key"}
                f.txtinput.Text = key
                f.lblmessage.Text = ""
                f.btnOK.PerformClick()

                ' Each refused key leaves a message and no dialog result.
                Assert.NotEqual("", f.lblmessage.Text)
                Assert.Equal(DialogResult.None, f.DialogResult)
                Assert.Equal("", My.Settings.RegKey)
            Next
        End Using
    End Sub
End Class
