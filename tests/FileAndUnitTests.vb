''' <summary>ファイル参照 and its errors, and the units of 装置表示.</summary>
Public Class FileAndUnitTests
    Implements IDisposable

    Private ReadOnly form As FormDLitePrinter

    Public Sub New()
        ' Writes an empty unit file before the form starts, so every test begins with no units
        ' saved, whatever an earlier test left behind.
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SouchiUnit.xml"), "<root />")
        form = StartMainForm()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    ''' <summary>Presses ファイル参照 and opens the file in the dialog; returns the messages shown.</summary>
    Private Function Refer(file As String, Optional listed As List(Of String) = Nothing) As List(Of String)
        ' The dialog opens on the file's own folder, so its list shows the neighbours of the file
        ' and the typed name resolves there.
        form.OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(file)
        Return WithDialogs(Sub() form.ButtonRefer.PerformClick(),
            Sub(dialog)
                ' The dialog's list, name box and open button are private, so they are reached
                ' through Field; when listed is Nothing the items are not collected.
                listed?.AddRange(DirectCast(Field(form.OpenFileDialog1, "mwfFileView"), ListView).Items.Cast(Of ListViewItem)().Select(Function(item) item.Text))
                DirectCast(Field(form.OpenFileDialog1, "fileNameComboBox"), ComboBox).Text = file
                ' Pressing open, as a user does, closes the dialog, and ButtonRefer's handler then
                ' reads the chosen file.
                DirectCast(Field(form.OpenFileDialog1, "openSaveButton"), Button).PerformClick()
            End Sub)
    End Function

    <Fact>
    Public Sub ReferReadsAZipWithItsEntryInAFolderAndAnXml()
        Dim listed As New List(Of String)
        Assert.Empty(Refer(DataFile("d055.xml"), listed))
        ' Seeing d055.xml in the list shows the dialog opened on the data folder.
        Assert.Contains("d055.xml", listed)
        Assert.Equal({"アマチュア局の廃止届", "近ア第111111号", "JL3XXX"}, {form.TextBoxApplication.Text, form.TextBoxLicense.Text, form.TextBoxCallsign.Text})

        ' The entry lies inside a folder and is spelled in capitals, yet it is read, and its
        ' values replace d055's in all three boxes.
        Assert.Empty(Refer(ZipOf("d052.xml", "D052/SINSEI.XML")))
        Assert.Equal({"アマチュア局の再免許申請", "関ア第654321号", "JR1YYY"}, {form.TextBoxApplication.Text, form.TextBoxLicense.Text, form.TextBoxCallsign.Text})
    End Sub

    <Fact>
    Public Sub ReadErrorsAreShown()
        Assert.Equal("ZIPファイル内に ""sinsei.xml"" がありません", Refer(ZipOf("d052.xml", "D052/other.xml")).First())
        Dim missing = Path.Combine(Path.GetTempPath(), "missing.xml")
        ' The program reports the path with backslashes, so the expected text converts it:
        ' "/tmp/missing.xml" becomes "\tmp\missing.xml".
        Assert.Equal("ファイル(" & missing.Replace("/", "\") & "） が見つかりません", Preview(form, missing).First())
        Dim text = Path.Combine(Path.GetTempPath(), "d052.txt")
        Assert.Equal(text.Replace("/", "\") & " が拡張子エラー", Preview(form, text).First())
        ' Removing the 手続ID element gives exactly this one message through ファイル参照, as through
        ' プレビュー.
        Assert.Equal({"GetPrimayItemsで_TetsuzukiIdが設定されていない"}, Refer(ChangedFile("d052.xml", "<m:手続ID>D052</m:手続ID>", "")))
    End Sub

    ''' <summary>Opens 装置表示; the grid of FormModel is handed to onGrid while it is open.</summary>
    Private Function ShowModel(onGrid As Action(Of DataGridView)) As List(Of String)
        ' Any other modal window fails the cast; WithDialogs catches that and returns it among the
        ' messages.
        Return WithDialogs(Sub() form.ButtonShowModel.PerformClick(), Sub(dialog) onGrid(DirectCast(dialog, FormModel).DataGridView1))
    End Function

    ''' <summary>Types the values into a row of the grid, cell by cell, as the user does.</summary>
    Private Sub TypeRow(grid As DataGridView, row As Integer, ParamArray values As String())
        For column = 0 To values.Length - 1
            grid.CurrentCell = grid.Rows(row).Cells(column)
            ' BeginEdit(True) selects the cell's text, so the typed value replaces it; cells past
            ' values.Length are left untouched.
            grid.BeginEdit(True)
            grid.EditingControl.Text = values(column)
            ' EndEdit commits only the cell; the row is committed once another row becomes
            ' current.
            grid.EndEdit()
        Next
    End Sub

    <Fact>
    Public Sub UnitsAreSavedListedAndPrintedBesideTheirTransmitter()
        Preview(form, DataFile("d051.xml"))
        ' Blue on page 2 is counted before any unit exists, for the comparison at the end.
        Dim blueBefore = Pixels(PreviewPages(form)(1), Color.Blue)
        Dim title = ""
        ' Clicking the * row makes Mono's grid add an empty row above the one typed into; the
        ' second unit, with no comment, is typed into that row, and moving to another row commits
        ' each.
        Assert.Empty(ShowModel(
            Sub(grid)
                title = grid.FindForm().Text
                grid.CurrentCell = grid.Rows(grid.NewRowIndex).Cells(0)
                TypeRow(grid, grid.CurrentCell.RowIndex, "1", "EX-100", "main rig")
                TypeRow(grid, 0, "2", "SW-7")
                ' Making row 1 current commits row 0, the second unit.
                grid.CurrentCell = grid.Rows(1).Cells(0)
            End Sub))
        Assert.Equal("免許証番号 : 関ア第123456号(JA1ZZZ)", title)
        ' The saved file is written when the window closes; its path uses backslashes and is
        ' converted for loading, and sorting copes with any order of units.
        Dim saved = XDocument.Load(form.SouchiUnitFilePath.Replace("\", "/"))
        Assert.Equal({"1 EX-100 main rig", "2 SW-7 "},
                     saved.Root.Elements("License").Single(Function(l) l.@Id = "関ア第123456号").Elements("Unit").
                        Select(Function(u) u.@Id & " " & u.<Model>.Value & " " & u.<Comment>.Value).OrderBy(Function(t) t))

        Dim rows As New List(Of String)
        Dim messages = ShowModel(
            Sub(grid)
                rows.AddRange(grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) $"{r.Cells(0).Value} {r.Cells(1).Value}"))
                ' Copies row 0's Unit No into row 1; making row 0 current commits it and raises
                ' the duplicate message.
                TypeRow(grid, 1, CStr(grid.Rows(0).Cells(0).Value))
                grid.CurrentCell = grid.Rows(0).Cells(0)
            End Sub)
        Assert.Equal({"1 EX-100", "2 SW-7"}, rows.OrderBy(Function(t) t))
        Assert.Contains("Unit Noが重複しています。", messages)

        Preview(form, DataFile("d051.xml"))
        ' Once units are saved, the preview prints them in blue beside their transmitter, so page
        ' 2 holds more blue.
        Assert.True(Pixels(PreviewPages(form)(1), Color.Blue) > blueBefore)
    End Sub

    <Fact>
    Public Sub UnitFileThatLacksAChildOrIsMissingLosesNoUnits()
        ' Unit 1 has no Comment: both units are listed, and closing saves both again.
        Dim unitFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SouchiUnit.xml")
        File.WriteAllText(unitFile, "<root><License Id=""関ア第123456号""><Unit Id=""1""><Model>EX-100</Model></Unit>" &
                          "<Unit Id=""2""><Model>SW-7</Model><Comment>sub</Comment></Unit></License></root>")
        Preview(form, DataFile("d051.xml"))
        Dim rows As New List(Of String)
        Dim listRows = Sub(grid As DataGridView) rows.AddRange(grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) $"{r.Cells(0).Value} {r.Cells(1).Value}"))
        Assert.Empty(ShowModel(listRows))
        Assert.Equal({"1 EX-100", "2 SW-7"}, rows)
        ' Closing the window saved the file again, with both units and in their order.
        Assert.Equal({"1", "2"}, XDocument.Load(unitFile).Root.<License>.<Unit>.Select(Function(u) u.@Id))

        ' A missing file: the window shows its error and closes without writing one.
        File.Delete(unitFile)
        rows.Clear()
        Try
            ' The error box and the file-not-found message are the only texts, and no row is
            ' listed.
            Assert.Equal({"エラー　発生", "【" & form.SouchiUnitFilePath & "】 が見つからない"}, ShowModel(listRows))
            Assert.Empty(rows)
            Assert.False(File.Exists(unitFile))
        Finally
            ' Restores an empty unit file even if an assert failed, for the tests that follow.
            File.WriteAllText(unitFile, "<root />")
        End Try
    End Sub
End Class
