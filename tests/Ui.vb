<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as its user would: the main form as My.MyApplication makes it, the
''' application files of tests/data, and the modal windows (message boxes, dialogs) that the
''' program opens, which are closed here since they would block the test.
''' </summary>
Friend Module Ui

    ''' <summary>The default instance that My.MyApplication opens as its main form, shown.</summary>
    Friend Function StartMainForm() As FormDLitePrinter
        Dim form As FormDLitePrinter = My.MyProject.Forms.FormDLitePrinter
        form.Show()
        Return form
    End Function

    Friend Function DataFile(name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    ''' <summary>A copy of a tests/data file in a new folder, with one text replaced.</summary>
    Friend Function ChangedFile(name As String, oldText As String, newText As String) As String
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim file = Path.Combine(folder, name)
        IO.File.WriteAllText(file, IO.File.ReadAllText(DataFile(name)).Replace(oldText, newText))
        Return file
    End Function

    ''' <summary>A ZIP that holds the data file under entryName (which may name a folder).</summary>
    Friend Function ZipOf(name As String, entryName As String) As String
        Dim zip = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".zip")
        Using archive = ZipFile.Open(zip, ZipArchiveMode.Create)
            archive.CreateEntryFromFile(DataFile(name), entryName)
        End Using
        Return zip
    End Function

    ''' <summary>
    ''' Runs action; each modal window that opens meanwhile is handed once to onDialog (a message
    ''' box is read instead) and then closed. Returns the texts of the message boxes.
    ''' </summary>
    Friend Function WithDialogs(action As Action, Optional onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim handled As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not handled.Contains(f)).ToList()
                    handled.Add(dialog)
                    If dialog.GetType().Name = "MessageBoxForm" Then
                        texts.Add(CStr(Field(dialog, "msgbox_text")))
                        dialog.Close()
                    Else
                        ' Run outside the tick, so that a message box it raises is closed too.
                        dialog.BeginInvoke(
                            Sub()
                                Try
                                    onDialog?.Invoke(dialog)
                                Catch ex As Exception
                                    texts.Add(dialog.GetType().FullName & " " & ex.ToString())
                                End Try
                                If dialog.Visible Then dialog.Close()
                            End Sub)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>
    ''' Types a path into ファイル名 and presses プレビュー; the preview and the windows it opens go
    ''' to onDialog as in WithDialogs. Returns the messages shown.
    ''' </summary>
    Friend Function Preview(form As FormDLitePrinter, file As String, Optional onDialog As Action(Of Form) = Nothing) As List(Of String)
        form.TextBoxFileName.Text = file
        Return WithDialogs(Sub() form.ButtonPreview.PerformClick(), onDialog)
    End Function

    ''' <summary>The pages that PrintDocument1 draws, as the preview draws them.</summary>
    Friend Function PreviewPages(form As FormDLitePrinter) As Bitmap()
        Dim controller As New Printing.PreviewPrintController()
        form.PrintDocument1.PrintController = controller
        form.PrintDocument1.Print()
        Return controller.GetPreviewPageInfo().Select(Function(p) New Bitmap(p.Image)).ToArray()
    End Function

    ''' <summary>How many pixels of a page are near the given colour (red, blue or black text).</summary>
    Friend Function Pixels(page As Bitmap, colour As Color) As Integer
        Dim count = 0
        For x = 0 To page.Width - 1
            For y = 0 To page.Height - 1
                Dim pixel = page.GetPixel(x, y)
                If Math.Abs(CInt(pixel.R) - colour.R) + Math.Abs(CInt(pixel.G) - colour.G) + Math.Abs(CInt(pixel.B) - colour.B) < 150 Then count += 1
            Next
        Next
        Return count
    End Function

    ''' <summary>A private field of the program's objects, read by reflection.</summary>
    Friend Function Field(target As Object, name As String) As Object
        Dim type = target.GetType()
        Do
            Dim info = type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If info IsNot Nothing Then Return info.GetValue(target)
            type = type.BaseType
        Loop
    End Function
End Module
