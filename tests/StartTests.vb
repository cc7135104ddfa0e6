''' <summary>The start with its lookup files and saved settings, and 終了.</summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsVersionAndLoadsTheFourLookupFiles()
        Dim form As FormDLitePrinter = Nothing
        ' Start runs inside WithDialogs, so a warning box would be caught; an empty list shows all
        ' four lookup files loaded.
        Assert.Empty(WithDialogs(Sub() form = StartMainForm()))
        Try
            Assert.Equal("Ver. " & GetType(FormDLitePrinter).Assembly.GetName().Version.ToString(), form.LabelVersion.Text)
            ' The municipality table from its lookup file maps code "13" to 東京都.
            Assert.Equal("東京都", DirectCast(Field(form, "jichitai"), Dictionary(Of String, String))("13"))
            Assert.Equal("Example Radio", DirectCast(Field(form, "_GitekiXML"), Xml.XmlDocument).SelectSingleNode("//Giteki/@maker").Value)
            Assert.NotNull(DirectCast(Field(form, "_UnitXML"), Xml.XmlDocument).DocumentElement)
            ' SoutsuCode.xml names the procedure that a read file fills in.
            Preview(form, DataFile("d052.xml"))
            Assert.Equal("アマチュア局の再免許申請", form.TextBoxApplication.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub MissingLookupFileOnlyWarns()
        Dim giteki = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GitekiCode.XML")
        ' Moving GitekiCode.XML away makes it missing at start; the Finally block moves it back
        ' for later tests.
        File.Move(giteki, giteki & ".away")
        Dim form As FormDLitePrinter = Nothing
        Try
            Dim messages = WithDialogs(Sub() form = StartMainForm())
            Assert.Equal({"【" & form.GitekiCodeFilePath & "】 が見つからない"}, messages)
            ' The other lookup files still load after the warning.
            Assert.Equal("東京都", DirectCast(Field(form, "jichitai"), Dictionary(Of String, String))("13"))
        Finally
            File.Move(giteki & ".away", giteki)
            ' form stays Nothing if the start throws, hence the null check.
            form?.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ExitSavesSettingsAndTheNextStartShowsThem()
        Dim form = StartMainForm()
        Preview(form, DataFile("d055.xml"))
        ' 終了 saves the settings and disposes the form.
        form.ButtonExit.PerformClick()
        Assert.True(form.IsDisposed)
        ' The saved file name uses backslashes.
        Assert.Equal(DataFile("d055.xml").Replace("/", "\"), My.Settings.FileName)
        Assert.Equal("近ア第111111号", My.Settings.License)
        Assert.Equal("JL3XXX", My.Settings.Callsign)

        form = StartMainForm()
        Try
            ' The next start restores the file name and reads the file again, filling all three
            ' boxes.
            Assert.Equal(DataFile("d055.xml").Replace("/", "\"), form.TextBoxFileName.Text)
            Assert.Equal("アマチュア局の廃止届", form.TextBoxApplication.Text)
            Assert.Equal("近ア第111111号", form.TextBoxLicense.Text)
            Assert.Equal("JL3XXX", form.TextBoxCallsign.Text)
        Finally
            form.Close()
        End Try
    End Sub
End Class
