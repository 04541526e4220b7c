''' <summary>
''' Form1 in this process: Application.StartupPath is the test host's folder, so the settings file
''' is written there and removed again, with the Errors folder that Form1 makes.
''' </summary>
Public Class SettingsWindowTests
    Private Shared Function Open() As Form1
        Dim form As New Form1
        ' Show raises Load, which fills the fields from the saved file before the test reads them.
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub LoadsSavedFileOkWritesItCancelLeavesIt()
        Dim dir = Path.Combine(Application.StartupPath, "RunData")
        Dim file = Path.Combine(dir, "OlMail.xml")
        Directory.CreateDirectory(dir)
        ' A known settings file is written first, so the loaded fields can be compared with exact
        ' values.
        System.IO.File.WriteAllText(file, "<Settings SMTPServer=""mail.example.test"" Port=""2525"" FromAddress=""me@example.test"" UseSecurity=""True"" Log=""False"" />")
        Try
            Dim form = Open()
            Assert.Equal("mail.example.test", form.Controls("txtSMTP").Text)
            Assert.Equal("2525", form.Controls("txtPort").Text)
            Assert.Equal("me@example.test", form.Controls("txtFrom").Text)
            Assert.True(CType(form.Controls("chkSecurity"), CheckBox).Checked)

            form.Controls("txtSMTP").Text = "other.example.test"
            CType(form.Controls("chkLog"), CheckBox).Checked = True
            ' OK should write the changed server and Log flag while keeping the port, sender and
            ' security values as they were loaded.
            CType(form.Controls("cmdOK"), Button).PerformClick()
            Dim saved = System.IO.File.ReadAllText(file)
            Assert.Contains("SMTPServer=""other.example.test"" Port=""2525"" FromAddress=""me@example.test"" UseSecurity=""True"" Log=""True""", saved)

            ' A new form reloads from disk, which proves the change was saved rather than only
            ' held in the old form.
            form = Open()
            Assert.Equal("other.example.test", form.Controls("txtSMTP").Text)
            form.Controls("txtPort").Text = "99"
            ' Cancel after editing the port must leave the file exactly as OK wrote it.
            CType(form.Controls("cmdCancel"), Button).PerformClick()
            Assert.Equal(saved, System.IO.File.ReadAllText(file))
        Finally
            ' Runs even when an assertion fails, removing both folders so later runs start without
            ' a saved file.
            Directory.Delete(dir, True)
            Directory.Delete(Path.Combine(Application.StartupPath, "Errors"), True)
        End Try
    End Sub
End Class
