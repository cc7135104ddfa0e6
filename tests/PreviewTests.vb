''' <summary>A typed path read on プレビュー, the form of each 手続ID, and printing.</summary>
Public Class PreviewTests
    Implements IDisposable

    Private ReadOnly form As FormDLitePrinter = StartMainForm()

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    <Theory>
    <InlineData("d052.xml", "アマチュア局の再免許申請", "関ア第654321号", "JR1YYY")>
    <InlineData("d055.xml", "アマチュア局の廃止届", "近ア第111111号", "JL3XXX")>
    Public Sub OnePageFormsFillTheBoxes(file As String, procedure As String, licence As String, callsign As String)
        Assert.Empty(Preview(form, DataFile(file)))
        Assert.Equal({procedure, licence, callsign}, {form.TextBoxApplication.Text, form.TextBoxLicense.Text, form.TextBoxCallsign.Text})
        Dim pages = PreviewPages(form)
        Assert.Single(pages)
        Assert.True(Pixels(pages(0), Color.Black) > 0)
    End Sub

    <Fact>
    Public Sub OpeningFormRunsOverPagesWithTheTransmittersInBlue()
        Assert.Empty(Preview(form, DataFile("d051.xml")))
        Assert.Equal("関ア第123456号", form.TextBoxLicense.Text)
        Dim pages = PreviewPages(form)
        Assert.Equal(2, pages.Length)
        ' The 技適 data of both transmitters come from GitekiCode.XML and print in blue after the
        ' application form and 無線局事項書 of page 1; design sheet 2 closes page 2.
        Assert.Equal(0, Pixels(pages(0), Color.Blue))
        Assert.True(Pixels(pages(1), Color.Blue) > 0)
        Assert.Equal(0, Pixels(pages(1), Color.Red))

        ' A final-stage tube with more voltages than names: each voltage gets its row.
        Dim voltage = "<p:電圧情報><p:電圧>13.8</p:電圧></p:電圧情報>"
        Assert.Empty(Preview(form, ChangedFile("d051.xml", voltage, voltage & voltage.Replace("13.8", "12"))))
        Assert.Equal(2, PreviewPages(form).Length)
    End Sub

    <Fact>
    Public Sub ChangeFormMarksTheChangedItemsInRed()
        Assert.Empty(Preview(form, DataFile("d053.xml")))
        Assert.Equal("アマチュア局の変更申請（届）", form.TextBoxApplication.Text)
        Dim pages = PreviewPages(form)
        Assert.Equal(2, pages.Length)
        Assert.True(Pixels(pages(0), Color.Red) > 0)
        Assert.True(Pixels(pages(1), Color.Red) > 0)
    End Sub

    <Fact>
    Public Sub UnknownProcedureAndEmptyFileName()
        Assert.Empty(Preview(form, ChangedFile("d052.xml", "D052", "D099")))
        Assert.Equal("", form.TextBoxApplication.Text)
        Assert.Equal(0, Pixels(PreviewPages(form).Single(), Color.Black))

        Assert.Equal({"GetPrimayItemsで_TetsuzukiIdが設定されていない"}, Preview(form, ChangedFile("d052.xml", "<m:手続ID>D052</m:手続ID>", "")))
        Assert.Equal({"ファイル名が入力されていません"}, Preview(form, ""))
    End Sub

    <Fact>
    Public Sub PrintButtonOfThePreviewPrintsAsManyPagesAsItShows()
        Dim folder = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf"), {})
        ' Twelve transmitters, so that the preview breaks inside their list; the print starts again
        ' at the first.
        Dim xml = File.ReadAllText(DataFile("d051.xml"))
        Dim first = xml.IndexOf("<p:工事設計1>")
        Dim transmitters = xml.Substring(first, xml.IndexOf("<p:工事設計2>") - first)
        Dim twelveTransmitters = ChangedFile("d051.xml", "<p:工事設計2>", String.Concat(Enumerable.Repeat(transmitters, 5)) & "<p:工事設計2>")
        ' The preview's print button opens the PrintDialog, whose OK prints on the default (PDF) printer.
        Assert.Empty(Preview(form, twelveTransmitters,
            Sub(dialog)
                If TypeOf dialog Is PrintPreviewDialog Then
                    Dim toolbar = DirectCast(dialog.Controls(0), ToolBar)
                    GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(toolbar, {New ToolBarButtonClickEventArgs(toolbar.Buttons(0))})
                Else
                    dialog.AcceptButton.PerformClick()
                End If
            End Sub))
        Dim pdf As String = Nothing
        For wait = 1 To 60
            pdf = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf").Except(before).FirstOrDefault(), Nothing)
            If pdf IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(pdf)
        Threading.Thread.Sleep(1000)
        Dim info = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("pdfinfo", pdf) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim pages = info.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.None).Single(Function(l) l.StartsWith("Pages:"))
        ' The next preview draws into the preview again, not onto the printer.
        Assert.Empty(Preview(form, twelveTransmitters))
        Assert.Equal({3, 3}, {PreviewPages(form).Length, CInt(pages.Substring(6).Trim())})
        Assert.Single(Directory.GetFiles(folder, "*.pdf").Except(before))
    End Sub
End Class
