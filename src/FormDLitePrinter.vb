Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Xml

Public Class FormDLitePrinter
    ''' <summary>
    ''' AppName, AppFileName and AppDir are derived from the executable path by the AppPath setter;
    ''' AppDir is the folder where the four reference files are looked for.
    ''' </summary>
    Dim AppName As String
    Dim AppFileName As String
    Dim AppDir As String
    ''' <summary>
    ''' InputFileName is the bare file name of the loaded application; it is shown in the window
    ''' title and printed right-aligned at the top of every form.
    ''' </summary>
    Dim InputFileName As String
    Dim InputFileDir As String

    ''' <summary>
    ''' Backing fields for the public properties below; several setters also push the value into a
    ''' text box or the window title.
    ''' </summary>
    Dim _InputFilePath As String
    Dim _TetsuzukiId As String
    Dim _YousikiVersion As String
    Dim InpZipFile As ZipArchive
    Dim InpZipArchiveEntry As ZipArchiveEntry
    Dim InpXMLFile As String
    Dim _AppPath As String

    ''' <summary>
    ''' _Application, _License and _Callsign are filled by GetPrimaryItems from the loaded file and
    ''' restored from My.Settings at start-up; the print handlers read them directly, so what the
    ''' text boxes show is what gets printed.
    ''' </summary>
    Dim _Application As String     '手続名 
    Dim _License As String 　　　　 '免許の番号
    Dim _Callsign As String '呼出符号

    ''' <summary>
    ''' Full paths of the four reference files, built in FormDLitePrinter_Load from AppDir and the
    ''' file-name constants below.
    ''' </summary>
    Public SoutsuCodeFilePath As String
    Public SouchiUnitFilePath As String
    Public JichitaiCodeFilePath As String
    Public GitekiCodeFilePath As String

    ''' <summary>
    ''' Code-to-name map read from JichitaiCode.txt; prefecture, municipality and nationality codes
    ''' are all resolved through this one dictionary.
    ''' </summary>
    Dim jichitai As New Dictionary(Of String, String)

    ''' <summary>
    ''' _ShinseiXML holds the application being printed and is reloaded in place for each file; the
    ''' other three hold reference tables loaded at start-up, and _UnitXML is reloaded after the
    ''' model dialog closes.
    ''' </summary>
    Dim _ShinseiXML As New XmlDocument()
    Dim _CodeXML As New XmlDocument()
    Dim _UnitXML As New XmlDocument()
    Dim _GitekiXML As New XmlDocument()
    ''' <summary>
    ''' Maps the prefixes ds, m and p used in every XPath on _ShinseiXML; it is created in
    ''' FormDLitePrinter_Load, so no XPath on the application may run before the form has loaded.
    ''' </summary>
    Dim nsmgr As XmlNamespaceManager

    Const SoutsuCodeFileNameConst As String = "SoutsuCode.xml"
    Const SouchiUnitFileNameConst As String = "SouchiUnit.xml"
    Const JichitaiCodeFileNameConst As String = "JichitaiCode.txt"
    Const GitekiCodeFileNameConst As String = "GitekiCode.XML"

    ''' <summary>
    ''' 手続ID values compared with TetsuzukiId. D051 and D053/D054 go to the multi-page handler,
    ''' while D052 and D055 each have a single-page handler of their own.
    ''' </summary>
    Const KaikyokuConst As String = "D051"
    Const SaimenConst As String = "D052"
    Const HenkouConst As String = "D053"
    Const YobimenHenkouConst As String = "D054"
    Const HaikyokuConst As String = "D055"

    ''' <summary>
    ''' One form row in hundredths of an inch, the unit of PageSettings sizes; 20 is about 5 mm.
    ''' RowToPos multiplies a row number by it to get y positions.
    ''' </summary>
    Dim RowHeight As Integer = 20
    ''' <summary>
    ''' FHeight gets the font's point size as an Integer (10 for strFont); RowToPos uses it to
    ''' centre text vertically within a row.
    ''' </summary>
    Dim FHeight As Integer
    ''' <summary>
    ''' stringPosY, linePosYTop and linePosYBottom are outputs of RowToPos for one row; every
    ''' DrawString and DrawLine call reads them, so RowToPos must run after each change of
    ''' currentRow and before drawing.
    ''' </summary>
    Dim stringPosY As Integer
    Dim linePosYTop As Integer
    Dim linePosYBottom As Integer
    ''' <summary>
    ''' currentPage counts pages in one preview run and is reset in ButtonPreview_Click; currentRow
    ''' is the row now being filled on the current page and is the shared cursor of all print
    ''' routines.
    ''' </summary>
    Dim currentPage As Integer = 1
    Dim currentRow As Integer = 0
    ''' <summary>
    ''' SaveRow holds currentRow before a measuring pass, so that the real pass can start again from
    ''' the same row.
    ''' </summary>
    Dim SaveRow As Integer
    Dim strFont As New Font("HeiseiMin-W3", 10.0)

    Dim isRowTop As Boolean
    Dim isRowBottom As Boolean
    Dim rowWidth As Integer
    ''' <summary>
    ''' MaxPrintRows and maxRow are both the page height minus top and bottom margins, divided by
    ''' RowHeight; PrintJikousho checks MaxPrintRows, while PrintKaisetsuHenkou_PrintPage checks
    ''' maxRow to decide on a page break.
    ''' </summary>
    Dim MaxPrintRows As Integer
    Dim minRow As Integer = 0
    Dim maxRow As Integer
    Dim Title As String

    ''' <summary>
    ''' Index of the frequency entry at which PrintJikousho stopped because the page was full;
    ''' PrintHenkouShinseisho_PrintPage resets it to 0.
    ''' </summary>
    Dim jikousho13PrintedLine As Integer
    ''' <summary>
    ''' Seven flags, one per changed item read from the file's 変更項目 by
    ''' PrintHenkouShinseisho_PrintPage; the entry at the same index in HenkouranCont is the form
    ''' column number listed in column 13. Example: flags 2 and 5 set give the text "9  12  ".
    ''' </summary>
    Dim Henkouran(6) As Boolean
    Dim HenkouranCont() As String = {"4.5", "7", "9", "10", "11", "12", "15"}

    ''' <summary>
    ''' Which sections of a multi-page form are finished; PrintedSouchi is the transmitter index to
    ''' resume at.
    ''' </summary>
    Dim PrintedShinseisho As Boolean
    Dim PrintedJikousho As Boolean
    Dim PrintedSekkeisho1 As Boolean
    Dim PrintedSekkeisho2 As Boolean
    Dim PrintedSouchi As Integer

    ''' <summary>
    ''' print_toolbar_flg lets the preview toolbar be patched only once; print_click is the delegate
    ''' raised by the replacement print button; print_click_flg tells print_start whether the call
    ''' comes from the dialog's Load (False) or from a button click (True).
    ''' </summary>
    Dim print_toolbar_flg As Boolean = False
    Dim print_click As New EventHandler(AddressOf print_start)
    Dim print_click_flg As Boolean = False

    ''' <summary>
    ''' Setting the executable path also derives AppName, AppFileName and AppDir and refreshes the
    ''' window title; Nothing leaves the derived names as they were.
    ''' </summary>
    Public Property AppPath As String
        Get
            Return (_AppPath)
        End Get
        Set(value As String)
            _AppPath = value
            If _AppPath IsNot Nothing Then
                ' Forward slashes become backslashes before the path is split, so a path given
                ' with "/" still yields the right file name and directory.
                _AppPath = _AppPath.Replace("/", "\")
                AppName = IO.Path.GetFileNameWithoutExtension(_AppPath)
                AppFileName = IO.Path.GetFileName(_AppPath)
                AppDir = IO.Path.GetDirectoryName(_AppPath)
            End If
            ' The title is AppName alone while no input file is set, otherwise "AppName -
            ' InputFileName".
            If InputFileName = "" Then
                Me.Text = AppName
            Else
                Me.Text = AppName & " - " & InputFileName
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the 申請書様式バージョン text; GetPrimaryItems compares it with "0008" as a string, which orders
    ''' zero-padded four-digit values correctly.
    ''' </summary>
    Public Property YousikiVersion() As String
        Get
            Return (_YousikiVersion)
        End Get
        Set(value As String)
            _YousikiVersion = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the input path also updates InputFileName, InputFileDir, the file-name text box and
    ''' the window title; the file itself is not read here.
    ''' </summary>
    Public Property InputFilePath As String
        Get
            Return (_InputFilePath)
        End Get
        Set(value As String)
            _InputFilePath = value
            ' The value must not be Nothing, since Replace is called on it; an empty string gives
            ' an empty file name and directory.
            _InputFilePath = _InputFilePath.Replace("/", "\")
            InputFileName = IO.Path.GetFileName(_InputFilePath)
            InputFileDir = If(_InputFilePath = "", "", IO.Path.GetDirectoryName(_InputFilePath))
            ' Setting the text box raises TextBoxFileName_TextChanged, which assigns the same path
            ' back; the text is then unchanged, so no further event fires and the round trip ends.
            TextBoxFileName.Text = _InputFilePath
            If InputFileName = "" Then
                Me.Text = AppName
            Else
                Me.Text = AppName & " - " & InputFileName
            End If
        End Set
    End Property
    Public Property TetsuzukiId As String
        Get
            Return (_TetsuzukiId)
        End Get
        Set(value As String)
            _TetsuzukiId = value
        End Set
    End Property

    ''' <summary>
    ''' Application, License and Callsign each mirror their value into a read-out text box;
    ''' FormDLitePrinter_FormClosing saves them so they come back on the next start.
    ''' </summary>
    Public Property Application As String
        Get
            Return (_Application)
        End Get
        Set(value As String)
            _Application = value
            TextBoxApplication.Text = _Application
        End Set
    End Property
    Public Property License As String
        Get
            Return (_License)
        End Get
        Set(value As String)
            _License = value
            TextBoxLicense.Text = _License
        End Set
    End Property
    Public Property Callsign As String
        Get
            Return (_Callsign)
        End Get
        Set(value As String)
            _Callsign = value
            TextBoxCallsign.Text = _Callsign
        End Set
    End Property

    Private Sub FormDLitePrinter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Location = My.Settings.FormLocation
        ' InputFilePath is set before AppPath, so at that moment AppName is still empty; the
        ' AppPath assignment below rebuilds the title with the application name.
        InputFilePath = My.Settings.FileName
        Application = My.Settings.Application
        License = My.Settings.License
        Callsign = My.Settings.Callsign

        Dim appver As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        LabelVersion.Text = "Ver. " + appver.ToString()

        ' _ShinseiXML is loaded in place and never replaced, so this manager, built on its name
        ' table, serves every file that is opened later.
        nsmgr = New XmlNamespaceManager(_ShinseiXML.NameTable)
        nsmgr.AddNamespace("ds", "http://www.w3.org/2000/09/xmldsig#")
        nsmgr.AddNamespace("m", "http://www.denpa.soumu.go.jp/sinsei/kousei")
        nsmgr.AddNamespace("p", "http://www.denpa.soumu.go.jp/sinsei")

        ' The executable's location gives AppDir, which the four reference paths below need, so
        ' this assignment must come before them.
        Me.AppPath = Reflection.Assembly.GetExecutingAssembly().Location
        SoutsuCodeFilePath = AppDir & "\" & SoutsuCodeFileNameConst
        SouchiUnitFilePath = AppDir & "\" & SouchiUnitFileNameConst
        JichitaiCodeFilePath = AppDir & "\" & JichitaiCodeFileNameConst
        GitekiCodeFilePath = AppDir & "\" & GitekiCodeFileNameConst


        '共通コードXML(操哲)の読み込み
        LoadSoutsuCodeXML()
        '装置-UnitXMLの読み込み
        LoadSouchiUnitXML()
        '技術基準XMLの読み込み
        LoadGitekiCodeXML()
        '自治体コード一覧の読み込み
        LoadJichitaiCode()

        ' The test button exists only for trying the width-based remark wrapping and is hidden at
        ' start.
        ButtonTest.Visible = False
    End Sub

    Private Sub FormDLitePrinter_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Window position, last file path and the three header fields are written back to
        ' My.Settings, which FormDLitePrinter_Load reads on the next start.
        My.Settings.FormLocation = Me.Location
        My.Settings.FileName = InputFilePath
        My.Settings.Application = Application
        My.Settings.License = License
        My.Settings.Callsign = Callsign

        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' PrintPreviewDialog1 is reused, so the toolbar is patched only once. Controls(1) is taken as
    ''' the ToolStrip and Items(0) as its built-in print button. That button is swapped for one
    ''' raising print_click, so a printer is chosen before printing. Where Controls(1) is no
    ''' ToolStrip (Mono's dialog), print_click is joined to Buttons(0) of the ToolBar at Controls(0).
    ''' </summary>
    Private Sub PrintPreviewDialog1_Load(sender As Object, e As EventArgs) Handles PrintPreviewDialog1.Load
        ' The flag is set before the patch, so a later Load of the reused dialog leaves the
        ' toolbar alone even if the patch returned early.
        If Not print_toolbar_flg Then
            print_toolbar_flg = True
            Dim previewToolStrip As ToolStrip = TryCast(PrintPreviewDialog1.Controls(1), ToolStrip)
            If previewToolStrip Is Nothing Then
                Dim previewToolBar As ToolBar = DirectCast(PrintPreviewDialog1.Controls(0), ToolBar)
                ' Only clicks on the first button of the old-style ToolBar are passed to
                ' print_click; its other buttons keep their own behaviour.
                AddHandler previewToolBar.ButtonClick, Sub(s, ev) If ev.Button Is previewToolBar.Buttons(0) Then print_click(s, ev)
                Exit Sub
            End If

            Dim printImage As Image = previewToolStrip.Items(0).Image
            ' The removed button's image is reused, so the replacement looks like the built-in
            ' print button; Items.Add puts it at the end of the strip.
            previewToolStrip.Items.RemoveAt(0)


            previewToolStrip.Items.Add("", printImage, print_click)
        End If
    End Sub

    ''' <summary>
    ''' Handles also ties this method to the preview's Load event; that first call only arms
    ''' print_click_flg, so the PrintDialog opens only on later calls, which come from the patched
    ''' print button.
    ''' </summary>
    Private Sub print_start(sender As Object, e As EventArgs) Handles PrintPreviewDialog1.Load
        If print_click_flg Then
            Dim pd As PrintDialog = New PrintDialog()
            ' Because pd.Document refers to PrintDocument1, the printer and settings chosen in the
            ' dialog land on the document that is then printed.
            pd.Document = PrintDocument1
            If pd.ShowDialog() = DialogResult.OK Then
                ' Mono's preview leaves its own controller on the document and reuses it, so it is
                ' put back after printing.
                Dim previewController As Printing.PrintController = PrintDocument1.PrintController
                ' PrintControllerWithStatusDialog shows a progress dialog while the wrapped
                ' StandardPrintController sends the pages to the printer.
                PrintDocument1.PrintController = New PrintControllerWithStatusDialog(New Printing.StandardPrintController())
                PrintDocument1.Print()
                PrintDocument1.PrintController = previewController
            End If
        Else
            print_click_flg = True
        End If
    End Sub
    Private Sub PrintPreviewDialog1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles PrintPreviewDialog1.FormClosed
        ' Clearing the flag means the next opening of the preview again spends its Load call on
        ' re-arming, not on printing.
        print_click_flg = False
    End Sub

    Private Sub TextBoxFileName_TextChanged(sender As Object, e As EventArgs) Handles TextBoxFileName.TextChanged
        ' Typing a path updates InputFilePath but does not load the file; ButtonPreview_Click
        ' reads it before showing the preview.
        InputFilePath = TextBoxFileName.Text
    End Sub

    Private Sub ButtonRefer_Click(sender As Object, e As EventArgs) Handles ButtonRefer.Click
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            InputFilePath = OpenFileDialog1.FileName
            ' The file is loaded and TetsuzukiId, Application, License and Callsign refreshed at
            ' once, so the read-out boxes show the new file's values before any preview.
            LoadShinseiXml()
            GetPrimaryItems()
        End If
    End Sub

    Private Sub ButtonPreview_Click(sender As Object, e As EventArgs) Handles ButtonPreview.Click
        Dim screenHeight As Integer

        ' An empty file-name box stops here with a message, before any file is read.
        If TextBoxFileName.Text = "" Then
            MessageBox.Show("ファイル名が入力されていません", "入力エラー")
            Exit Sub
        End If

        ' A document node's Value is Nothing, and VB treats Nothing as equal to "", so the file is
        ' read again and the primary items refreshed on every preview.
        If _ShinseiXML.Value = "" Then
            '申請書・事項書・工事設計の読み込み
            LoadShinseiXml()
            '主要項目の取り込み
            GetPrimaryItems()

        End If

        'プレビュー画面の大きさ
        PrintPreviewDialog1.PrintPreviewControl.Zoom = 0.85

        ' The preview is 900 wide and at most 1200 high.
        screenHeight = Screen.PrimaryScreen.WorkingArea.Height
        ' Example: a 1080-high working area gives a 900 by 1080 dialog; a 1440-high one is capped
        ' at 900 by 1200.
        If screenHeight > 1200 Then
            PrintPreviewDialog1.Size = New Size(900, 1200)
        Else
            PrintPreviewDialog1.Size = New Size(900, screenHeight)

        End If

        ' Normal state makes the dialog open at the Size set above rather than maximized or
        ' minimized.
        PrintPreviewDialog1.WindowState = FormWindowState.Normal

        ' With OriginAtMargins False the Graphics origin sits at the corner of the printable area;
        ' each page handler then shifts by the hard margins to reach the corner of the paper.
        PrintDocument1.OriginAtMargins = False

        ' Pages refers to PrintDocument1.DefaultPageSettings itself, so the margins set here stay
        ' on the document.
        Dim Pages As Printing.PageSettings = PrintDocument1.DefaultPageSettings
        ' CPoint(20) turns 20 mm into 79 hundredths of an inch (20 / 0.254 = 78.7, rounded), the
        ' same margin on all four sides.
        Pages.Landscape = False
        Pages.Margins.Top = CPoint(20)
        Pages.Margins.Bottom = CPoint(20)
        Pages.Margins.Left = CPoint(20)
        Pages.Margins.Right = CPoint(20)

        ' Example for an A4 sheet of 827 by 1169: (1169 - 79 - 79) / 20 = 50.55, stored as 51
        ' rows; rowWidth is 827 - 79 = 748.
        maxRow = (Pages.PaperSize.Height - Pages.Margins.Top - Pages.Margins.Bottom) / RowHeight
        rowWidth = Pages.PaperSize.Width - Pages.Margins.Left

        ' FHeight must be set before the first RowToPos call of the run, since RowToPos uses it
        ' for the text offset.
        FHeight = strFont.Size

        ' Section flags, transmitter index, frequency index and page count are cleared so the
        ' multi-page form starts from the application form on each preview.
        PrintedShinseisho = False
        PrintedJikousho = False
        PrintedSekkeisho1 = False
        PrintedSekkeisho2 = False
        PrintedSouchi = 0
        jikousho13PrintedLine = 0
        currentPage = 1
        ' Each page handler is also bound through Handles; removing all three first and adding one
        ' back leaves only the handler for the current procedure, so one printout never mixes
        ' forms.
        RemoveHandler PrintDocument1.PrintPage, AddressOf PrintSaimenkyo_PrintPage
        RemoveHandler PrintDocument1.PrintPage, AddressOf PrintHaikyoku_PrintPage
        RemoveHandler PrintDocument1.PrintPage, AddressOf PrintKaisetsuHenkou_PrintPage

        ' If TetsuzukiId matches none of the four values, no page handler is attached and nothing
        ' is drawn on the page.
        If TetsuzukiId = HenkouConst OrElse TetsuzukiId = YobimenHenkouConst Then
            AddHandler PrintDocument1.PrintPage, AddressOf PrintKaisetsuHenkou_PrintPage
        ElseIf TetsuzukiId = SaimenConst Then
            AddHandler PrintDocument1.PrintPage, AddressOf PrintSaimenkyo_PrintPage
        ElseIf TetsuzukiId = KaikyokuConst Then
            AddHandler PrintDocument1.PrintPage, AddressOf PrintKaisetsuHenkou_PrintPage
        ElseIf TetsuzukiId = HaikyokuConst Then
            AddHandler PrintDocument1.PrintPage, AddressOf PrintHaikyoku_PrintPage
        End If

        ' While the dialog builds its preview, PrintDocument1 raises PrintPage for each page
        ' through the handler chosen above.
        PrintPreviewDialog1.ShowDialog()


    End Sub

    Private Sub ButtonShowModel_Click(sender As Object, e As EventArgs) Handles ButtonShowModel.Click
        ' The model dialog is shown modally with this form as owner and is disposed as soon as it
        ' closes.
        Dim model As New FormModel()
        model.ShowDialog(Me)
        model.Dispose()
        ' FormModel rewrote SouchiUnit.xml; the units print from the reloaded file.
        LoadSouchiUnitXML()
    End Sub

    Private Sub ButtonExit_Click(sender As Object, e As EventArgs) Handles ButtonExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Turns a OneDrive web path starting with "https" into a local path under the user profile;
    ''' any other path is returned unchanged.
    ''' </summary>
    Function OneDrivePath(Path As String) As String
        Dim wkPath As String
        Dim ret As String
        Dim i As Integer
        Dim s As String

        wkPath = Path

        If Strings.Left(wkPath, 5) = "https" Then
            i = wkPath.Length - wkPath.Replace("/", "").Length
            If i = 3 Then
                Path = Environ("UserProfile")
                ret = wkPath
            Else
                i = 0
                For j As Integer = 1 To wkPath.Length
                    s = Mid(wkPath, 1, 1)    '文字位置を指定して１文字取り出す
                    If s = "/" Then
                        i += 1
                    End If
                    If i >= 4 Then
                        Exit For
                    End If
                    wkPath = Strings.Right(wkPath, wkPath.Length - 1)
                Next
                ' The remaining part is appended after the profile path and "OneDrive", and every
                ' "/" becomes "\".
                ret = Replace(Environ("UserProfile") & "OneDrive" & wkPath, "/", "\")
            End If
        Else
            ret = wkPath
        End If
        Return (ret)
    End Function

    ''' <summary>
    ''' Opens the file dialog on the current file's folder with its name preselected; a chosen web
    ''' path goes through OneDrivePath, and the file is only recorded here, not read.
    ''' </summary>
    Public Sub ShowFileOpenDialog()
        Dim fdlg As OpenFileDialog = OpenFileDialog1
        If InputFileDir <> "" Then
            fdlg.FileName = IO.Path.GetFileName(InputFilePath)
            fdlg.InitialDirectory = InputFileDir
        End If
        'ダイアログを表示し「OK」ボタンがクリックされたら
        If fdlg.ShowDialog() = DialogResult.OK Then
            'OKボタンがクリックされたとき、選択されたファイル名を表示する
            InputFilePath = OneDrivePath(fdlg.FileName)
        End If
    End Sub


    ''' <summary>
    ''' Reads the application from InputFilePath into _ShinseiXML: directly for .xml, from the
    ''' matching entry for .zip. An empty path does nothing, and on any error message _ShinseiXML
    ''' keeps what it held before.
    ''' </summary>
    Private Sub LoadShinseiXml()
        '申請書をロード
        Dim shinseiXML As String = ""
        Dim extension As String = ""

        If InputFilePath <> "" Then

            ' The extension is compared in lower case, so ".ZIP" and ".XML" are accepted as well.
            extension = Path.GetExtension(InputFilePath).ToLower
            shinseiXML = InputFilePath
            If extension = ".zip" Then
                ' The Using block closes the archive once the entry has been read into a string,
                ' so no file handle stays open.
                Using archive As ZipArchive = ZipFile.OpenRead(Me.InputFilePath)
                    'SINSEI.XMLのzip内での名前を確定
                    ' 各エントリ（ファイル）の情報を表示
                    For Each Entry As ZipArchiveEntry In archive.Entries
                        ' Entry.Name carries no folder and is lower-cased, so the entry may sit in
                        ' any folder of the archive; the first match wins and its FullName is kept
                        ' for GetEntry.
                        Dim name As String = Entry.Name.ToLower
                        If name = "sinsei.xml" OrElse name = "shinsei.xml" OrElse name = "申請書.xml" Then
                            shinseiXML = Entry.FullName
                            Exit For
                        End If
                    Next Entry

                    ' If no entry matched, shinseiXML still holds the input file path, GetEntry
                    ' finds no entry by that name, and the error message below is shown.
                    If shinseiXML <> "" Then
                        Dim zipFile As ZipArchiveEntry = archive.GetEntry(shinseiXML)
                        Dim errorMsg As String
                        Dim caption As String
                        If zipFile Is Nothing Then
                            errorMsg = "ZIPファイル内に ""sinsei.xml"" がありません"
                            caption = "ファイル選択エラー"
                            MessageBox.Show(errorMsg, caption)
                            Exit Sub
                        End If
                        ' ファイルの内容を読み込む
                        Using reader As New StreamReader(zipFile.Open())
                            Dim xmlContent As String = reader.ReadToEnd()
                            ' LoadXml replaces the contents of the existing document, so nsmgr,
                            ' built on its name table, stays usable.
                            _ShinseiXML.LoadXml(xmlContent)
                        End Using
                    End If
                End Using
            ElseIf extension = ".xml" Then
                ' A missing .xml file shows a message and leaves the previous document loaded.
                If File.Exists(shinseiXML) Then
                    _ShinseiXML.Load(shinseiXML)
                Else
                    Dim errorMsg As String = "ファイル(" & shinseiXML & "） が見つかりません"
                    Dim caption As String = "ファイル選択エラー"
                    MessageBox.Show(errorMsg, caption)
                    Exit Sub
                End If
            Else
                ' Any other extension is refused with a message.
                Dim errorMsg As String = shinseiXML & " が拡張子エラー"
                Dim caption As String = "ファイル選択エラー"
                MessageBox.Show(errorMsg, caption)
                Exit Sub
            End If
        End If

    End Sub


    ''' <summary>
    ''' Loads the code table used by GetSoutsuCode; if the file is missing, _CodeXML stays empty and
    ''' every lookup returns its default value.
    ''' </summary>
    Private Sub LoadSoutsuCodeXML()
        '共通コードXMLのロード
        If File.Exists(SoutsuCodeFilePath) Then
            _CodeXML.Load(SoutsuCodeFilePath)
        Else
            MessageBox.Show(
                "【 " & SoutsuCodeFilePath & "】 が見つからない")
        End If
    End Sub


    ''' <summary>
    ''' Loads the transmitter-model table; if the file is missing, _UnitXML has no DocumentElement
    ''' and GetSouchiUnit returns "".
    ''' </summary>
    Private Sub LoadSouchiUnitXML()
        'Unit-SouchiよりUnit,SouchiのXMLファイルの読み込む
        If File.Exists(SouchiUnitFilePath) Then
            _UnitXML.Load(SouchiUnitFilePath)
        Else
            MessageBox.Show(
            "【" & SouchiUnitFilePath & "】 が見つからない")
        End If
    End Sub

    ''' <summary>
    ''' Loads the certification-code table; if the file is missing, _GitekiXML has no
    ''' DocumentElement and GetGitekiCode returns "".
    ''' </summary>
    Private Sub LoadGitekiCodeXML()
        If File.Exists(GitekiCodeFilePath) Then
            _GitekiXML.Load(GitekiCodeFilePath)
        Else
            MessageBox.Show(
            "【" & GitekiCodeFilePath & "】 が見つからない")
        End If
    End Sub
    ''' <summary>
    ''' Fills the jichitai dictionary from JichitaiCode.txt, one code and name per line; a missing
    ''' file shows a message and leaves the dictionary empty.
    ''' </summary>
    Private Sub LoadJichitaiCode()
        'JichitaiCode.txtの読み込み
        Dim line As String
        Dim wk As String
        Dim item() As String

        If Not File.Exists(JichitaiCodeFilePath) Then
            MessageBox.Show(
            "【" & JichitaiCodeFilePath & "】 が見つからない")
            Exit Sub
        End If

        Using sr As New StreamReader(JichitaiCodeFilePath)
            ' The dictionary is filled only while it is empty, so a second call reads nothing new.
            If jichitai.Count = 0 Then
                Do
                    line = sr.ReadLine()
                    If line Is Nothing Then
                        Exit Do
                    End If
                    ' Tabs become spaces and the line is split on every single space: field one is
                    ' the key, field two the value, further fields are ignored, and a line with
                    ' fewer than two fields is skipped. Two spaces in a row leave an empty second
                    ' field.
                    wk = line.Replace(vbTab, " ")
                    item = wk.Split(" ")
                    If item.Length >= 2 Then
                        ' Dictionary.Add throws on a repeated key, so every code in the file must
                        ' be unique.
                        jichitai.Add(item(0), item(1))
                    End If
                Loop
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Takes the procedure ID, form version, procedure name, licence number and callsign from the
    ''' loaded application; it must run after LoadShinseiXml, and its properties update the read-out
    ''' boxes.
    ''' </summary>
    Private Sub GetPrimaryItems()

        '申請手続き
        TetsuzukiId = XmlTetsuzuki()
        YousikiVersion = XmlYousikiVersion()

        '手続名
        If TetsuzukiId = "" Then
            MessageBox.Show(
            "GetPrimayItemsで_TetsuzukiIdが設定されていない")
            Exit Sub
        End If
        ' The procedure name comes from the 手続ID section of the code table, for example key D053;
        ' it is "" if the table has no such entry.
        Application = GetSoutsuCode("手続ID", TetsuzukiId, "")

        '免許の番号
        Dim WszShinseiXPath As String
        ' Each procedure keeps licence number and callsign under a different parent element;
        ' XmlMenkyo builds the number from its parts and the callsign is read as plain text.
        If TetsuzukiId = HenkouConst OrElse TetsuzukiId = YobimenHenkouConst Then
            WszShinseiXPath = "//p:申請書/p:事項書_工事設計書情報/p:無線局の種別等"
            License = XmlMenkyo(WszShinseiXPath & "/p:免許の番号")

            'コールサイン
            Callsign = GetShinseiXml(WszShinseiXPath & "/p:呼出符号")
        ElseIf TetsuzukiId = SaimenConst Then
            ' Forms of version "0008" and earlier keep these items under 再免許情報, later ones
            ' directly under 申請書. Example: "0007" takes the first path and "0010" the second; an
            ' empty version is smaller than "0008" and also takes the first.
            If YousikiVersion <= "0008" Then
                WszShinseiXPath = "//p:申請書/p:再免許情報"
            Else
                WszShinseiXPath = "//p:申請書"
            End If
            License = XmlMenkyo(WszShinseiXPath & "/p:免許の番号")

            'コールサイン
            Callsign = GetShinseiXml(WszShinseiXPath & "/p:呼出符号")
        ElseIf TetsuzukiId = KaikyokuConst Then
            If YousikiVersion <= "0008" Then
                WszShinseiXPath = "//p:申請書/p:再免許情報"
            Else
                WszShinseiXPath = "//p:申請書"
            End If
            License = XmlMenkyo(WszShinseiXPath & "/p:免許の番号")

            'コールサイン
            Callsign = GetShinseiXml(WszShinseiXPath & "/p:呼出符号")

        ElseIf _TetsuzukiId = HaikyokuConst Then
            ' The closure procedure reads from 廃止情報 whatever the form version.
            WszShinseiXPath = "//p:申請書/p:廃止情報"
            License = XmlMenkyo(WszShinseiXPath & "/p:免許の番号")

            'コールサイン
            Callsign = GetShinseiXml(WszShinseiXPath & "/p:呼出符号")
        End If



    End Sub

    ''' <summary>
    ''' Returns the text of the first node matching the XPath, or "" when none matches; an XPath
    ''' that cannot be evaluated shows its error message and also returns "".
    ''' </summary>
    Private Function GetShinseiXml(Path As String) As String
        Dim node As XmlNode
        Try
            node = _ShinseiXML.SelectSingleNode(Path, nsmgr)
            If node Is Nothing Then
                Return ("")
            End If
            Return (node.InnerText)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return ("")
        End Try
    End Function

    Private Function XmlTetsuzuki() As String
        'ShinseiXML.xmlより手続IDを取得
        Dim ret As String = ""

        ' The procedure ID sits in the m namespace of the management data; "" is returned when it
        ' is absent, which GetPrimaryItems treats as an error.
        Const path As String = "//m:構成管理情報/m:管理情報/m:手続情報/m:手続ID"
        Dim node As XmlNode = _ShinseiXML.SelectSingleNode(path, nsmgr)
        If node Is Nothing Then
            Return (ret)
        End If
        ret = node.InnerText

        Return (ret)

    End Function

    ''' <summary>
    ''' For each matched attachment node it adds the looked-up document-type name, the file name and
    ''' the memo cut into Length-character pieces, skipping empty parts. Each node must contain all
    ''' three children, since InnerText is read without a Nothing check.
    ''' </summary>
    Private Function XmlTenpushorui(Path As String, Length As Integer) As List(Of String)
        'ShinseiXML.xmlより添付書類の文字列を取り出して文字列リストを返す

        Dim result As New List(Of String)
        Dim nodelist As XmlNodeList
        Dim node As XmlNode
        Dim wsz As String
        Dim bikou As New List(Of String)    '通信欄内容

        nodelist = _ShinseiXML.SelectNodes(Path, nsmgr)
        For Each node In nodelist
            wsz = GetSoutsuCode("添付書類", node.SelectSingleNode("p:書類種別", nsmgr).InnerText, "")
            If wsz <> "" Then
                result.Add(wsz)
            End If
            wsz = node.SelectSingleNode("p:添付ファイル名", nsmgr).InnerText
            If wsz <> "" Then
                result.Add(wsz)
            End If
            '通信欄
            wsz = node.SelectSingleNode("p:通信欄", nsmgr).InnerText
            bikou = XmlBikou(wsz, Length)
            If bikou.Count <> 0 Then
                result.AddRange(bikou)
            End If
        Next node

        Return (result)

    End Function

    '申請書の様式バーション
    Private Function XmlYousikiVersion() As String
        'SINSEI.XMLより再免許情報を返す
        Dim Path As String

        ' The version is in the m namespace; "" is returned when it is absent.
        Path = "//m:構成管理情報/m:申請書属性情報/m:申請書様式バージョン"
        Dim node As XmlNode = _ShinseiXML.SelectSingleNode(Path, nsmgr)
        If node Is Nothing Then
            Return ("")
        End If
        Return (node.InnerText)

    End Function


    ''' <summary>
    ''' Builds a date string such as "&lt;era&gt;7年4月1日" from the 年号, 年, 月 and 日 children of the
    ''' given path, the era name coming from the code table.
    ''' </summary>
    Private Function XmlDate(Path As String) As String
        Dim nengou As String
        Dim nen As String
        Dim getsu As String
        Dim hi As String

        Try
            ' A blank path gives "" without any lookup.
            If Path.Trim <> "" Then

                ' A missing part makes SelectSingleNode return Nothing; the InnerText access then
                ' throws, and the Catch returns "" for the whole date.
                nengou = _ShinseiXML.SelectSingleNode(Path & "/p:年号", nsmgr).InnerText
                nen = _ShinseiXML.SelectSingleNode(Path & "/p:年", nsmgr).InnerText
                getsu = _ShinseiXML.SelectSingleNode(Path & "/p:月", nsmgr).InnerText
                hi = _ShinseiXML.SelectSingleNode(Path & "/p:日", nsmgr).InnerText
                ' An era code not in the table gives "", so the date then starts with the bare
                ' year number.
                nengou = GetSoutsuCode("年号", nengou, "")
                Return (nengou & nen & "年" & getsu & "月" & hi & "日")
            End If
        Catch ex As Exception
            Return ("")
        End Try
        Return ("")
    End Function


    ''' <summary>
    ''' Finds the licence-number node at the path and formats it with the node overload; a blank
    ''' path or no match gives "".
    ''' </summary>
    Private Function XmlMenkyo(Path As String) As String
        '免許の番号
        Dim node As XmlNode

        If Path.Trim <> "" Then

            node = _ShinseiXML.SelectSingleNode(Path, nsmgr)
            If node IsNot Nothing Then
                Return XmlMenkyo(node)
            End If
        End If
        Return ("")

    End Function

    ''' <summary>
    ''' Joins the region, class and serial parts as region + class + "第" + serial + "号". Example:
    ''' "A", "B" and "123" give "AB第123号". A Nothing node or a missing part throws inside the Try
    ''' and gives "".
    ''' </summary>
    Private Function XmlMenkyo(Node As XmlNode) As String
        Dim Chihou As String    '地方部
        Dim Kubun As String     '区分
        Dim Letsuban As String  '連番部

        Try
            Chihou = Node.SelectSingleNode("p:免許の番号地方部", nsmgr).InnerText
            Kubun = Node.SelectSingleNode("p:免許の番号区分", nsmgr).InnerText
            Letsuban = Node.SelectSingleNode("p:免許の番号_連番部", nsmgr).InnerText
            Return (Chihou & Kubun & "第" & Letsuban & "号")
        Catch ex As Exception
            Return ("")
        End Try
    End Function

    ''' <summary>
    ''' Builds a printable address from the prefecture and municipality codes under Path, each
    ''' turned into a name through jichitai, followed by the town text.
    ''' </summary>
    Private Function XmlJusho(Path As String) As String
        '住所
        Dim kentodoufukenCode As String
        Dim shikuCode As String
        Dim setchibasyo As String
        Dim wkNode As XmlNode

        Try
            kentodoufukenCode = _ShinseiXML.SelectSingleNode(Path & "/p:都道府県_市区町村/p:都道府県", nsmgr).InnerText
            shikuCode = _ShinseiXML.SelectSingleNode(Path & "/p:都道府県_市区町村/p:市区町村", nsmgr).InnerText
            setchibasyo = ""
            ' The town may be stored as 町_丁目 or, for an installation site, as 設置場所_町_丁目; neither
            ' gives an address without a town part.
            wkNode = _ShinseiXML.SelectSingleNode(Path & "/p:町_丁目", nsmgr)
            If wkNode Is Nothing Then
                wkNode = _ShinseiXML.SelectSingleNode(Path & "/p:設置場所_町_丁目", nsmgr)
            End If
            If wkNode IsNot Nothing Then
                setchibasyo = wkNode.InnerText
            End If
            ' An empty prefecture code gives "" for the whole address.
            If kentodoufukenCode = "" Then
                Return ("")
            End If
            ' The Dictionary indexer throws for a code that is not in the list, and the Catch
            ' turns that into an empty address.
            kentodoufukenCode = jichitai(kentodoufukenCode)
            shikuCode = jichitai(shikuCode)
            Return (kentodoufukenCode & shikuCode & setchibasyo)
        Catch ex As Exception
            Return ("")
        End Try
    End Function

    ''' <summary>
    ''' Formats a power given in watts with the largest unit whose whole part is non-zero, rounding
    ''' the scaled value to an integer.
    ''' </summary>
    Private Function XmlPower(Power As String) As String
        Dim taniTbl() As String = {"kW", "W", "mW", "uW", "nW"}
        Dim taniFactor As Double() = {1000, 1, 0.001, 0.000001, 0.000000001}
        Dim wkPower As Double

        ' A leading "0" lets an empty string parse as 0, which gives "". Example: "50" becomes
        ' "050", that is 50.
        wkPower = CDbl("0" & Power)
        If wkPower = 0 Then
            Return ("")
        End If

        ' Example: 50 gives Fix(0.05) = 0 for kW, then 50 for W, so "50W"; 0.5 reaches mW as 500,
        ' so "500mW"; 2000 gives "2kW".
        For i As Integer = 0 To taniFactor.Count - 1
            If Fix(wkPower / taniFactor(i)) <> 0 Then
                Return (CInt(wkPower / taniFactor(i)) & taniTbl(i))
            End If
        Next

        Return ("")

    End Function

    'Bikou内の文が改行、\n～、Length(50)で区切られたリストを返す
    Private Function XmlBikou(Bikou As String, Length As Integer) As List(Of String)
        Dim retStr As New List(Of String)   '返却するリスト
        Dim pieceCount As Integer

        ' Tabs are removed before the length is measured; an empty remark returns an empty list.
        Bikou = Bikou.Replace(vbTab, "")
        If Bikou.Length = 0 Then
            Return (retStr)
        End If

        ' 正規表現で改行で分割 (¥rや¥nが混在してもOK)
        Dim bikouLines As String() = System.Text.RegularExpressions.Regex.Split(Bikou, "[\n\r]")

        'Bikou配列1行を50*xに分割
        For i As Integer = 0 To bikouLines.Count - 1
            ' Rounds the piece count up. Example: 120 characters with Length 50 give 2 with a
            ' remainder of 20, so 3 pieces: 0–49, 50–99 and 100–119. An empty line gives 0 pieces
            ' and is dropped, which also removes the empty string left between "\r" and "\n".
            pieceCount = bikouLines(i).Length \ Length
            If bikouLines(i).Length Mod Length <> 0 Then
                pieceCount += 1
            End If
            For j As Integer = 0 To pieceCount - 1
                If j = pieceCount - 1 Then '最後の行
                    ' The last piece runs to the end of the line, so it may be shorter than
                    ' Length.
                    retStr.Add(bikouLines(i).Substring(j * Length))
                Else
                    retStr.Add(bikouLines(i).Substring(j * Length, Length))
                End If
            Next j

        Next i

        Return (retStr)
    End Function

    'Bikou内の文が改行、\n～で区切られ、かつWidthを超えないリストを返す
    Private Function XmlBikou(Bikou As String, Width As Integer, strFont As Font) As List(Of String)
        Dim retStr As New List(Of String)   '返却するリスト
        Dim bikouWidth As Integer           '文字列の幅
        Dim charCount As Integer
        Dim wszText As String = ""

        Bikou = Bikou.Replace(vbTab, "")
        If Bikou.Length = 0 Then
            Return (retStr)
        End If

        ' 正規表現で改行で分割 (¥rや¥nが混在してもOK)
        Dim bikouLines As String() = System.Text.RegularExpressions.Regex.Split(Bikou, "[\n\r]")

        For i As Integer = 0 To bikouLines.Count - 1
            '備考配列が1行のとき幅を超えない文字列数を求める
            charCount = 1               '文字数
            bikouWidth = 0              '幅
            ' An empty line never enters this loop, so it adds no entry; each pass takes one piece
            ' off the front of the line.
            While (bikouLines(i).Length <> 0)    '備考配列が空になるまでループ
                ' The prefix grows by one character until its measured width reaches Width or the
                ' whole line is used; the last prefix measured becomes the entry. A line narrower
                ' than Width becomes a single entry.
                While (bikouWidth < Width And charCount <= bikouLines(i).Length)
                    wszText = bikouLines(i).Substring(0, charCount)
                    bikouWidth = TextRenderer.MeasureText(wszText, strFont).Width
                    charCount += 1
                End While
                retStr.Add(wszText)
                ' The taken piece is cut from the front and the counters restart for the remaining
                ' text.
                bikouLines(i) = bikouLines(i).Substring(wszText.Length)
                charCount = 1
                bikouWidth = 0
            End While

        Next i

        Return (retStr)
    End Function

    ''' <summary>
    ''' Returns the text of the first direct child whose Name equals NodeName, or "" if none; Name
    ''' includes any namespace prefix the document uses, and deeper descendants are not searched.
    ''' </summary>
    Private Function GetShinseiXml(NodeName As String, Node As XmlNode) As String
        '子ノードの中からNodeNameに一致するノードを捜し、対応するnodeのValueを返す
        Dim nodelist As XmlNodeList

        nodelist = Node.ChildNodes
        For Each nodeL1 As XmlNode In nodelist
            If nodeL1.Name = NodeName Then
                Return (nodeL1.InnerText)
            End If
        Next

        Return ("")

    End Function
    ''' <summary>
    ''' Returns the node the XPath selects in the application, or Nothing when none matches.
    ''' </summary>
    Private Function GetShinseiXmlNode(Path As String) As XmlNode
        'Pathに一致するノードを返す
        Dim retNode As XmlNode

        retNode = _ShinseiXML.SelectSingleNode(Path, nsmgr)
        If retNode Is Nothing Then
            Return (Nothing)
        Else
            Return (retNode)
        End If


    End Function


    '共通コードXMLよりsectionに一致するkeyを持つキーに対応するデータをかえす
    'keyの先頭が数値のときは_かるものとする
    Private Function GetSoutsuCode(Section As String, Key As String, Optional DefaultValue As String = "") As String
        ' An empty section or key returns DefaultValue without touching the table.
        If Section.Length = 0 OrElse Key.Length = 0 Then
            Return (DefaultValue)
        End If
        ' XML element names cannot start with a digit, so numeric keys are stored with a leading
        ' "_". Example: section 宛先, key "1" looks up /root/宛先/_1.
        If Key(0) <= "9" And Key(0) >= "0" Then
            Key = "_" & Key

        End If

        ' The path is built without the namespace manager, so the code table's elements are
        ' matched by their plain names; a missing entry gives DefaultValue.
        Dim node As XmlNode = _CodeXML.SelectSingleNode("/root/" & Section & "/" & Key)
        If node Is Nothing Then
            Return (DefaultValue)
        Else
            Return (node.InnerText)
        End If

    End Function
    '共通コードXMLよりsectionに一致するkeyを持つキーに対応するデータをかえす
    Private Function GetConfigInt(Section As String, Key As String, Optional DefaultValue As Integer = 0) As Integer
        ' The code-table text is converted to Integer on return, with "0" when the entry is
        ' missing.
        Return (GetSoutsuCode(Section, Key, "0"))
    End Function


    '装置、無線設備、Unit,
    Private Function GetSouchiUnit(License As String, UnitNo As String) As String
        ' An empty licence number, an empty unit number or an unloaded SouchiUnit.xml gives "".
        If License.Length = 0 OrElse UnitNo.Length = 0 OrElse _UnitXML.DocumentElement Is Nothing Then
            Return ("")
        End If
        Dim nodeList As XmlNodeList = _UnitXML.DocumentElement.SelectNodes("License")
        Dim ret As String = ""

        For Each node As XmlNode In nodeList
            ' The licence number is matched against the first attribute of each License element,
            ' whatever that attribute is named; the same holds for Unit below.
            If node.Attributes(0).Value = License Then
                Dim NodeUnit As XmlNodeList = node.SelectNodes("Unit")
                For Each wkUnit As XmlNode In NodeUnit
                    If wkUnit.Attributes(0).Value = UnitNo Then
                        ' ?. yields Nothing when Model or Comment is missing, and VB treats
                        ' Nothing as "", so a unit without a model is skipped and the search goes
                        ' on.
                        Dim Model As String = wkUnit.SelectSingleNode("Model")?.InnerText
                        Dim Comment As String = wkUnit.SelectSingleNode("Comment")?.InnerText
                        If Model <> "" Then
                            ' The result reads "Model (Comment)", with empty brackets when no
                            ' comment is present.
                            ret = Model & " (" & Comment & ")"
                            Exit For
                        End If
                    End If
                Next
            End If
            ' The search stops at the first licence that produced a model.
            If ret <> "" Then
                Exit For

            End If
        Next


        Return (ret)

    End Function

    'GitekiCode.XMLより、技適コードを検索し、InnerTextが指定された
    '技適コードに合致するinnerTextを持つ属性を割り出し、その文字を返す
    Private Function GetGitekiCode(Giteki As String) As String
        ' An empty code or an unloaded GitekiCode.XML gives "".
        If Giteki.Length = 0 OrElse _GitekiXML.DocumentElement Is Nothing Then
            Return ("")
        End If

        Dim nodeList As XmlNodeList = _GitekiXML.DocumentElement.SelectNodes("Giteki")
        Dim ret As String = ""
        Dim wkStr As String

        For Each node As XmlNode In nodeList
            ' On an exact match every attribute value is appended, each with a leading space, so a
            ' non-empty result always starts with a space.
            If node.InnerText = Giteki Then
                For i = 0 To node.Attributes.Count - 1
                    ret = ret & " " & node.Attributes.Item(i).InnerXml
                Next
                Exit For
            End If
        Next

        '完全一致しない場合、*で始まる文字列、ワイルドカードで捜す
        If ret = "" Then
            For Each node As XmlNode In nodeList
                wkStr = node.InnerText
                ' Only entries containing "*" take part in the fallback; each "*" becomes ".",
                ' matching exactly one character. IsMatch is not anchored, so "AB*1" becomes
                ' "AB.1" and matches "ABX1" as well as "ZABX12".
                If wkStr <> "" And wkStr.Contains("*") Then
                    wkStr = wkStr.Replace("*", ".")
                    If System.Text.RegularExpressions.Regex.IsMatch(Giteki, wkStr) Then
                        '正規表現でヒットした
                        For i = 0 To node.Attributes.Count - 1
                            ret = ret & " " & node.Attributes.Item(i).InnerXml
                        Next
                        Exit For
                    End If
                End If
            Next
        End If

        Return (ret)

    End Function

    ''' <summary>
    ''' Draws the whole renewal form on one page, row by row, from the loaded application and the
    ''' header properties.
    ''' </summary>
    Private Sub PrintSaimenkyo_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim text As String
        Dim WszJusho As String
        Dim WszShikuJyoson As String
        Dim WszXPath As String
        Dim Bikou As List(Of String)
        Dim item As String
        Dim RectangleText As Rectangle
        Dim sf As StringFormat

        '内部の単位は-->ポイント=1/96Inch
        PrintDocument1.OriginAtMargins = False

        'マージン等の設定
        Dim Pages As Printing.PageSettings = PrintDocument1.DefaultPageSettings

        'Pages.HardMarginY = 回転バグを取り除くHardMarginXとHardMarginYを使う
        e.Graphics.TranslateTransform(Pages.HardMarginX * -1, Pages.HardMarginY * -1)

        ' Margins, maxRow and rowWidth are recomputed here with the same values as in
        ' ButtonPreview_Click, so a layout change must be made in both places.
        Pages.Landscape = False
        Pages.Margins.Top = CPoint(20)
        Pages.Margins.Bottom = CPoint(20)
        Pages.Margins.Left = CPoint(20)
        Pages.Margins.Right = CPoint(20)

        maxRow = (Pages.PaperSize.Height - Pages.Margins.Top - Pages.Margins.Bottom) / RowHeight
        rowWidth = Pages.PaperSize.Width - Pages.Margins.Left

        FHeight = strFont.Size   'フォント高さ

        ' Drawing starts at row 2, leaving two empty rows at the top of the paper.
        currentRow = 0
        currentRow += 2
        RowToPos(currentRow)
        ' The rectangle spans from x 0 to rowWidth, and Far alignment right-aligns the file name
        ' within it.
        RectangleText = New Rectangle(0, stringPosY, rowWidth, RowHeight)
        sf = New StringFormat
        sf.Alignment = StringAlignment.Far

        e.Graphics.DrawString(InputFileName, strFont, Brushes.Black, RectangleText, sf)
        currentRow += 1

        RowToPos(currentRow)
        RectangleText = New Rectangle(0, stringPosY, rowWidth, RowHeight)
        sf.Alignment = StringAlignment.Center
        e.Graphics.DrawString(_Application, strFont, Brushes.Black, RectangleText, sf)
        currentRow += 1

        RowToPos(currentRow)
        RectangleText = New Rectangle(0, stringPosY, rowWidth, RowHeight)
        sf.Alignment = StringAlignment.Far

        ' Full-width spaces leave room to write the date by hand.
        text = "年　　　" & "月　　　" & "日"
        e.Graphics.DrawString(text, strFont, Brushes.Black, RectangleText, sf)

        currentRow += 1


        RowToPos(currentRow)
        ' The same addressee code is looked up twice, in the 宛先 and in the 担当部課 sections, giving
        ' the addressee and its department.
        text = GetShinseiXml("//p:申請書/p:申請事項/p:宛先")
        Dim WszAtesaki As String = GetSoutsuCode("宛先", text, "")
        Dim WszTantobuka As String = GetSoutsuCode("担当部課", text, "")
        e.Graphics.DrawString(WszAtesaki, strFont, Brushes.Black, CPoint(25), stringPosY)
        e.Graphics.DrawString(WszTantobuka, strFont, Brushes.Black, CPoint(85), stringPosY)
        ' With A4 figures the box runs from x 98 (25 mm) to x 335 (85 mm), one row high, with all
        ' four sides drawn.
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)

        currentRow += 2

        RowToPos(currentRow)
        e.Graphics.DrawString("1. 申請者", strFont, Brushes.Black, CPoint(25), stringPosY)
        currentRow += 1

        RowToPos(currentRow)

        WszXPath = "//p:申請書/p:申請者等情報/p:郵便番号"
        WszJusho = GetShinseiXml(WszXPath)
        ' The postal code must have at least seven characters, or Substring throws. Example:
        ' "1234567" becomes "123-4567".
        text = WszJusho.Substring(0, 3) & "-" & WszJusho.Substring(3, 4)  '7桁の郵便番号を-付の8文字にする
        e.Graphics.DrawString("住所", strFont, Brushes.Black, CPoint(27), stringPosY)
        ' The flags are top, bottom, left and right; this row has no bottom line, so its box stays
        ' open into the address row below.
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, False, True, True)

        e.Graphics.DrawString("郵便番号 " & text, strFont, Brushes.Black, CPoint(87), stringPosY)


        ' The municipality code is printed as it is, next to the postal code.
        WszXPath = "//p:申請書/p:申請者等情報/p:住所/p:都道府県_市区町村/p:市区町村"
        WszShikuJyoson = GetShinseiXml(WszXPath)
        text = "市区町村コード " & WszShikuJyoson
        e.Graphics.DrawString(text, strFont, Brushes.Black, CPoint(130), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, False, False, True)
        currentRow += 1

        RowToPos(currentRow)
        '住所

        WszXPath = "//p:申請書/p:申請者等情報/p:住所"
        ' XmlJusho gives the address with names for both codes, or "" when a code cannot be
        ' resolved.
        WszJusho = XmlJusho(WszXPath)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        currentRow += 1

        RowToPos(currentRow)


        WszXPath = "//p:申請書/p:申請者等情報/p:社団名_クラブ名_又は氏名"
        WszJusho = GetShinseiXml(WszXPath)
        e.Graphics.DrawString("氏名又は名称", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True)
        e.Graphics.DrawString(WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True)


        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:申請者等情報/p:団体_個人の別"
        text = GetShinseiXml(WszXPath)
        ' "1" adds a representative row; otherwise the row stays empty and only its box lines are
        ' drawn, so the table keeps the same height.
        If text = "1" Then
            '申請者が代表者有のとき
            WszXPath = "//p:申請書/p:申請者等情報/p:代表者名"
            WszJusho = GetShinseiXml(WszXPath)
            e.Graphics.DrawString("", strFont, Brushes.Black, CPoint(27), stringPosY)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            e.Graphics.DrawString("代表者 " & WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        Else
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        End If

        currentRow += 1

        RowToPos(currentRow)

        WszXPath = "//p:申請書/p:申請者等情報/p:電話番号"
        WszJusho = GetShinseiXml(WszXPath)
        e.Graphics.DrawString("電話番号", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("2. 電波法第5条に規定する欠格事由", strFont, Brushes.Black, CPoint(25), stringPosY)
        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:欠格事由"
        text = GetShinseiXml(WszXPath)
        ' In this form a stored "1" is printed as 無 and anything else as 有.
        If text = "1" Then
            text = "無"
        Else
            text = "有"
        End If
        e.Graphics.DrawString("相対的欠格事由", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)
        e.Graphics.DrawString("処分歴(第3項)    " & text, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("3. 再免許に関する事項", strFont, Brushes.Black, CPoint(25), stringPosY)
        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("① 無線局の種別及び局数", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)
        ' Station kind and count are fixed text, not read from the file.
        e.Graphics.DrawString("アマチュア局　1局", strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, True, True)
        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("② 識別信号(コールサイン)", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        ' The callsign and licence number come from the properties, which GetPrimaryItems filled
        ' or the user's saved settings restored.
        e.Graphics.DrawString(Callsign, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("③ 免許の番号", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(_License, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:免許の年月日"
        ' XmlDate returns "" when any date part is missing, leaving the value cell empty.
        text = XmlDate(WszXPath)
        e.Graphics.DrawString("④ 免許の年月日", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(text, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:希望する免許の有効期間"
        text = XmlDate(WszXPath)
        e.Graphics.DrawString("⑤ 希望する免許の有効期間", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(text, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)


        WszXPath = "//p:申請書/p:備考/p:備考_入力欄"
        text = GetShinseiXml(WszXPath)

        ' The remark is wrapped at 350 pixels of drawn width, and each wrapped line gets a row of
        ' its own.
        Bikou = XmlBikou(text, 350, strFont)
        WszShikuJyoson = "⑥ 備考"
        ' The label "⑥ 備考" is drawn only on the first remark row and cleared after it.
        For Each item In Bikou
            currentRow += 1

            RowToPos(currentRow)
            e.Graphics.DrawString(WszShikuJyoson, strFont, Brushes.Black, CPoint(27), stringPosY)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True)
            e.Graphics.DrawString(item, strFont, Brushes.Black, CPoint(87), stringPosY)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True)
            WszShikuJyoson = ""
        Next
        ' The closing line runs across both columns at the last row drawn, which is the ⑤ row when
        ' there is no remark.
        DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("4. 電波利用料　ー　①電波利用料の前納", strFont, Brushes.Black, CPoint(25), stringPosY)
        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:電波利用料の前納の申出/p:前納_有無"
        text = GetShinseiXml(WszXPath)
        ' Here a stored "1" is printed as 有.
        If text = "1" Then
            text = "有"
        Else
            text = "無"
        End If
        e.Graphics.DrawString("前納の申出の有無", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)
        e.Graphics.DrawString(text, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, True, True)
        currentRow += 1

        RowToPos(currentRow)
        'note こう書く必要がある
        WszXPath = "//p:申請書/p:電波利用料の前納の申出/p:前納に係る期間/p:前納に係る期間区分"
        text = GetShinseiXml(WszXPath)
        ' Period type "1" means until the licence expires; any other value prints the stored
        ' number of years.
        If text = "1" Then
            text = "有効期間満了まで"
        Else
            WszXPath = "//p:申請書/p:電波利用料の前納の申出/p:前納に係る期間/p:年"
            text = GetShinseiXml(WszXPath) & " 年"
        End If

        e.Graphics.DrawString("前納に係る期間", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(text, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        ' The renewal form always fits on one page, so no further page is requested.
        e.HasMorePages = False

    End Sub


    ''' <summary>
    ''' Closure form on one page, laid out like the renewal form but with its own local page width.
    ''' </summary>
    Private Sub PrintHaikyoku_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim pageWidth As Integer
        Dim text As String
        Dim WszJusho As String
        Dim WszShikuJyoson As String
        Dim WszXPath As String
        Dim Bikou As List(Of String)
        Dim item As String
        Dim RectangleText As Rectangle
        Dim sf As StringFormat

        '内部の単位は-->ポイント=1/96Inch
        PrintDocument1.OriginAtMargins = False

        'マージン等の設定
        Dim Pages As Printing.PageSettings = PrintDocument1.DefaultPageSettings

        'Pages.HardMarginY = 回転バグを取り除くHardMarginXとHardMarginYを使う
        e.Graphics.TranslateTransform(Pages.HardMarginX * -1, Pages.HardMarginY * -1)

        Pages.Landscape = False

        Pages.Margins.Top = CPoint(20)
        Pages.Margins.Bottom = CPoint(20)
        Pages.Margins.Left = CPoint(20)
        Pages.Margins.Right = CPoint(20)

        ' The width is kept in a local variable here; unlike the renewal form, this handler does
        ' not set rowWidth or maxRow.
        pageWidth = Pages.PaperSize.Width - Pages.Margins.Left

        FHeight = strFont.Size   'フォント高さ

        currentRow = 0
        currentRow += 2

        RowToPos(currentRow)
        RectangleText = New Rectangle(0, stringPosY, pageWidth, RowHeight)
        sf = New StringFormat
        sf.Alignment = StringAlignment.Far

        e.Graphics.DrawString(InputFileName, strFont, Brushes.Black, RectangleText, sf)
        currentRow += 1

        RowToPos(currentRow)
        RectangleText = New Rectangle(0, stringPosY, pageWidth, RowHeight)
        sf.Alignment = StringAlignment.Center
        e.Graphics.DrawString(_Application, strFont, Brushes.Black, RectangleText, sf)
        currentRow += 1

        RowToPos(currentRow)
        RectangleText = New Rectangle(0, stringPosY, pageWidth, RowHeight)
        sf.Alignment = StringAlignment.Far


        text = "年　　　" & "月　　　" & "日"
        e.Graphics.DrawString(text, strFont, Brushes.Black, RectangleText, sf)
        currentRow += 1


        RowToPos(currentRow)
        ' Only the addressee is printed, followed by 殿, with no department and no box.
        text = GetSoutsuCode("宛先", GetShinseiXml("//p:申請書/p:申請事項/p:宛先"), "")
        e.Graphics.DrawString(text & "　殿", strFont, Brushes.Black, CPoint(25), stringPosY)
        currentRow += 2

        RowToPos(currentRow)
        e.Graphics.DrawString("1. 届出者", strFont, Brushes.Black, CPoint(25), stringPosY)
        currentRow += 1

        RowToPos(currentRow)

        WszXPath = "//p:申請書/p:申請者等情報/p:郵便番号"
        WszJusho = GetShinseiXml(WszXPath)
        ' Same rule as on the renewal form: the postal code needs at least seven characters.
        text = WszJusho.Substring(0, 3) & "-" & WszJusho.Substring(3, 4)  '7桁の郵便番号を-付の8文字にする
        e.Graphics.DrawString("住所", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, False, True, True)

        e.Graphics.DrawString("郵便番号 " & text, strFont, Brushes.Black, CPoint(87), stringPosY)


        WszXPath = "//p:申請書/p:申請者等情報/p:住所/p:都道府県_市区町村/p:市区町村"
        WszShikuJyoson = GetShinseiXml(WszXPath)
        text = "市区町村コード " & WszShikuJyoson
        e.Graphics.DrawString(text, strFont, Brushes.Black, CPoint(130), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, False, False, True)
        currentRow += 1

        RowToPos(currentRow)
        '住所

        WszXPath = "//p:申請書/p:申請者等情報/p:住所"
        WszJusho = XmlJusho(WszXPath)

        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        currentRow += 1

        RowToPos(currentRow)


        WszXPath = "//p:申請書/p:申請者等情報/p:社団名_クラブ名_又は氏名"
        WszJusho = GetShinseiXml(WszXPath)
        e.Graphics.DrawString("氏名又は名称", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True)
        e.Graphics.DrawString(WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True)


        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:申請者等情報/p:団体_個人の別"
        text = GetShinseiXml(WszXPath)
        If text = "1" Then
            '申請者が代表者有のとき
            WszXPath = "//p:申請書/p:申請者等情報/p:代表者名"
            WszJusho = GetShinseiXml(WszXPath)
            e.Graphics.DrawString("", strFont, Brushes.Black, CPoint(27), stringPosY)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            e.Graphics.DrawString("代表者 " & WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        Else
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        End If

        currentRow += 1

        RowToPos(currentRow)

        WszXPath = "//p:申請書/p:申請者等情報/p:電話番号"
        WszJusho = GetShinseiXml(WszXPath)
        e.Graphics.DrawString("電話番号", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("2. 無線局の廃止に係る事項", strFont, Brushes.Black, CPoint(25), stringPosY)
        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("① 無線局の種別及び局数", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)
        e.Graphics.DrawString("アマチュア局　1局", strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, True, True)
        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("② 識別信号(コールサイン)", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(_Callsign, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        e.Graphics.DrawString("③ 免許の番号", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(_License, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        currentRow += 1

        RowToPos(currentRow)
        ' The closure date is read from 廃止情報.
        WszXPath = "//p:申請書/p:廃止情報/p:廃止する年月日"

        text = XmlDate(WszXPath)
        e.Graphics.DrawString("④ 廃止する年月日", strFont, Brushes.Black, CPoint(27), stringPosY)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        e.Graphics.DrawString(text, strFont, Brushes.Black, CPoint(87), stringPosY)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        ' The closure remark comes from 廃止_備考, wrapped at 350 pixels.
        WszXPath = "//p:申請書/p:廃止情報/p:廃止_備考"
        text = GetShinseiXml(WszXPath)

        Bikou = XmlBikou(text, 350, strFont)
        WszShikuJyoson = "⑥ 備考"
        For Each item In Bikou
            currentRow += 1

            RowToPos(currentRow)
            e.Graphics.DrawString(WszShikuJyoson, strFont, Brushes.Black, CPoint(27), stringPosY)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True)
            e.Graphics.DrawString(item, strFont, Brushes.Black, CPoint(87), stringPosY)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True)
            WszShikuJyoson = ""
        Next
        DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        ' The closure form always ends on this page.
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Prints the opening/change form as a run of pages, each call drawing one page and returning
    ''' HasMorePages True until every section is done.
    ''' </summary>
    Private Sub PrintKaisetsuHenkou_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim nodelist As XmlNodeList
        Dim SouchiNo() As Integer
        Dim SouchiRow() As Integer
        Dim SortName As Boolean

        ' The application form always opens the first page and is drawn without a measuring pass;
        ' it resets currentRow to 0, sets MaxPrintRows and applies the hard-margin shift itself.
        If PrintedShinseisho = False Then
            PrintHenkouShinseisho_PrintPage(e, True)
            PrintedShinseisho = True
        Else
            ' Later pages get the same hard-margin shift.
            e.Graphics.TranslateTransform(PrintDocument1.DefaultPageSettings.HardMarginX * -1, PrintDocument1.DefaultPageSettings.HardMarginY * -1)
        End If

        ' The record section is first run with drawing off to count its rows; if it would pass
        ' maxRow, the whole section moves to the next page, which starts at row 1.
        If PrintedJikousho = False Then
            SaveRow = currentRow
            PrintJikousho_PrintPage(e, False)
            If currentRow >= maxRow Then
                'ページが終わった
                currentPage += 1  '新しいページへ
                currentRow = 1
                e.HasMorePages = True
                Exit Sub
            Else
                '事項書を印字
                currentRow = SaveRow
                PrintJikousho_PrintPage(e, True)
            End If

            PrintedJikousho = True
        End If

        ReDim SouchiNo(98)   '98まで
        ReDim SouchiRow(98)   '98まで
        SortName = True
        ' Transmitter designs are printed in ascending order of their numbers, one at a time, each
        ' measured before it is drawn.
        If PrintedSekkeisho1 = False Then
            nodelist = _ShinseiXML.SelectNodes("//p:申請書/p:事項書_工事設計書情報/p:工事設計1", nsmgr)
            ' The arrays are sized to the transmitter count; with no transmitters they are empty,
            ' the loop below does nothing and the section is marked done.
            ReDim SouchiNo(nodelist.Count - 1)
            ReDim SouchiRow(nodelist.Count - 1)
            For i As Integer = 0 To nodelist.Count - 1
                '送信機の場号の配列を作る
                Dim text As String = nodelist(i).SelectSingleNode("p:装置の区別等/p:装置の区別", nsmgr).InnerText
                ' A blank transmitter number stops the collection and turns off sorted printing.
                If text.Trim = "" Then
                    SortName = False
                    Exit For
                End If
                ' The number text is converted with CInt, so it has to be numeric.
                SouchiNo(i) = CInt(text)
                SouchiRow(i) = i
            Next

            ' Sorting the numbers carries the indices along with them, so SouchiRow lists nodes
            ' in ascending number order. Example: numbers 3, 1, 2 at indices 0, 1, 2 give
            ' SouchiRow 1, 2, 0.
            Array.Sort(SouchiNo, SouchiRow)
            If SortName Then
                ' PrintedSouchi is the transmitter that did not fit on the previous page, so the
                ' loop resumes there.
                For i As Integer = PrintedSouchi To nodelist.Count - 1
                    ' The heading travels with the first transmitter, so if that transmitter moves
                    ' to the next page the heading moves too.
                    SaveRow = currentRow
                    If i = 0 Then
                        PrintSekkeishoH_PrintPage(e, nodelist.Item(SouchiRow(i)), False)
                    End If
                    PrintSekkeisho1_PrintPage(e, nodelist.Item(SouchiRow(i)), False)
                    If currentRow >= maxRow Then
                        'ページが終わった
                        PrintedSouchi = i
                        currentPage += 1  '新しいページへ
                        currentRow = 1
                        e.HasMorePages = True
                        Exit Sub
                    Else
                        currentRow = SaveRow
                        If i = 0 Then
                            PrintSekkeishoH_PrintPage(e, nodelist.Item(SouchiRow(i)), True)
                        End If
                        PrintSekkeisho1_PrintPage(e, nodelist.Item(SouchiRow(i)), True)
                    End If
                Next
                PrintedSekkeisho1 = True
            Else
                ' With a blank transmitter number only the section heading is drawn and no
                ' transmitter is printed.
                PrintSekkeishoH_PrintPage(e, nodelist.Item(SouchiRow(0)), True)
            End If
        End If

        ' The second design part and the attachment list are measured and moved as one block, like
        ' the record section.
        If PrintedSekkeisho2 = False Then
            SaveRow = currentRow
            PrintSekkeisho2_PrintPage(e, False)
            If currentRow >= maxRow Then
                'ページが終わった
                currentPage += 1  '新しいページへ
                ' A page break before the second design part starts the new page at row 0.
                currentRow = 0
                e.HasMorePages = True
                Exit Sub
            Else
                currentRow = SaveRow
                PrintSekkeisho2_PrintPage(e, True)
            End If
            PrintedSekkeisho2 = True
        End If

        ' All section flags and the transmitter index are cleared after the last section, so a
        ' following Print() from the preview starts again with the application form and the
        ' first transmitter. HasMorePages stays False, so the document ends here.
        PrintedShinseisho = False
        PrintedJikousho = False
        PrintedSekkeisho1 = False
        PrintedSekkeisho2 = False
        PrintedSouchi = 0

    End Sub


    ''' <summary>
    ''' Draws the application form: heading, addressee, applicant, licence items and contact person.
    ''' It also sets the Henkouran flags, which the record and design sections read afterwards for
    ''' their colours.
    ''' </summary>
    Private Sub PrintHenkouShinseisho_PrintPage(ByRef e As Printing.PrintPageEventArgs, print As Boolean)
        Dim text As String
        Dim WszTeisyutuSaki As String
        Dim WszTantou As String
        Dim WszXPath As String
        Dim itemNo As Integer = 0
        Dim henkouNode As XmlNode = _ShinseiXML.SelectSingleNode("//p:申請書/p:事項書_工事設計書情報/p:変更項目", nsmgr)

        ' The flags are cleared on every call, so an opening application leaves them all False and
        ' everything prints in black.
        For i = 0 To Henkouran.Length - 1
            Henkouran(i) = False
        Next

        If _TetsuzukiId = HenkouConst OrElse _TetsuzukiId = YobimenHenkouConst Then
            ' For D053 and D054 the file must contain 変更項目 with all seven children, since
            ' InnerText is read without a Nothing check; a non-empty child marks that item as
            ' changed.
            Henkouran(0) = (henkouNode.SelectSingleNode("p:c.申請_届出_者名等", nsmgr).InnerText) <> ""
            Henkouran(1) = (henkouNode.SelectSingleNode("p:c.無線従事者免許証の番号", nsmgr).InnerText) <> ""
            Henkouran(2) = (henkouNode.SelectSingleNode("p:c.呼出符号", nsmgr).InnerText) <> ""
            Henkouran(3) = (henkouNode.SelectSingleNode("p:c.無線設備の設置場所又は常置場所", nsmgr).InnerText) <> ""
            Henkouran(4) = (henkouNode.SelectSingleNode("p:c.移動範囲", nsmgr).InnerText) <> ""
            Henkouran(5) = (henkouNode.SelectSingleNode("p:c.電波の型式並びに希望する周波数及び空中線電力", nsmgr).InnerText) <> ""
            Henkouran(6) = (henkouNode.SelectSingleNode("p:c.工事設計書", nsmgr).InnerText) <> ""
        End If


        '内部の単位は-->ポイント=1/96Inch
        PrintDocument1.OriginAtMargins = False

        'マージン等の設定
        Dim Pages As Printing.PageSettings = PrintDocument1.DefaultPageSettings

        'Pages.HardMarginY = 回転バグを取り除くHardMarginXとHardMarginYを使う
        e.Graphics.TranslateTransform(Pages.HardMarginX * -1, Pages.HardMarginY * -1)

        Pages.Landscape = False
        Pages.Margins.Top = CPoint(20)
        Pages.Margins.Bottom = CPoint(20)
        Pages.Margins.Left = CPoint(20)
        Pages.Margins.Right = CPoint(20)

        ' MaxPrintRows is set only here, so the record section relies on this form having been
        ' drawn first in the run.
        MaxPrintRows = (Pages.PaperSize.Height - Pages.Margins.Top - Pages.Margins.Bottom) / RowHeight
        rowWidth = Pages.PaperSize.Width - Pages.Margins.Left

        Dim RectangleText As Rectangle
        Dim sf As StringFormat

        FHeight = strFont.Size   'フォント高さ
        ' The application form always begins a page, so the row cursor and the frequency index
        ' restart here.
        currentRow = 0
        jikousho13PrintedLine = 0
        currentRow += 2

        RowToPos(currentRow)
        RectangleText = New Rectangle(0, stringPosY, rowWidth, RowHeight)
        sf = New StringFormat
        sf.Alignment = StringAlignment.Far

        ' Only the caller shown passes print True, and the DrawLine calls in this routine omit the
        ' Print argument, so their lines are always drawn.
        DrawString(e, InputFileName, strFont, Brushes.Black, RectangleText, sf, print)
        currentRow += 1

        RowToPos(currentRow)
        RectangleText = New Rectangle(0, stringPosY, rowWidth, RowHeight)
        sf.Alignment = StringAlignment.Center
        DrawString(e, _Application, strFont, Brushes.Black, RectangleText, sf, print)
        currentRow += 1

        RowToPos(currentRow)
        RectangleText = New Rectangle(0, stringPosY, rowWidth, RowHeight)
        sf.Alignment = StringAlignment.Far

        text = "年　　　" & "月　　　" & "日"
        DrawString(e, text, strFont, Brushes.Black, RectangleText, sf, print)

        If _TetsuzukiId = HenkouConst Or _TetsuzukiId = YobimenHenkouConst Then

            ' The key is the procedure ID plus "0" when the frequency item changed, or plus "1"
            ' otherwise. Example: D053 with a frequency change looks up 適応条項/D0530; the key starts
            ' with a letter, so no "_" is added.
            text = If(Henkouran(5), _TetsuzukiId & "0", _TetsuzukiId & "1")
            text = GetSoutsuCode("適応条項", text)

            currentRow += 1
            RowToPos(currentRow)
            DrawString(e, text, strFont, Brushes.Black, CPoint(25), stringPosY, print)
        End If
        currentRow += 1

        RowToPos(currentRow)
        text = GetShinseiXml("//p:申請書/p:申請事項/p:宛先")
        ' The addressee and department come from the same 宛先 code, looked up in two sections.
        WszTeisyutuSaki = GetSoutsuCode("宛先", text)
        WszTantou = GetSoutsuCode("担当部課", text)
        DrawString(e, "提出先", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawString(e, WszTeisyutuSaki, strFont, Brushes.Black, CPoint(87), stringPosY, print)
        DrawString(e, WszTantou, strFont, Brushes.Black, CPoint(130), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)

        DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, True, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        ' Section numbers are counted as they are drawn: a change form gets 1 applicant, 2 licence
        ' items, 3 contact; an opening form gets 1 applicant, 2 grounds, 3 licence items, 4 fee, 5
        ' contact.
        itemNo += 1
        DrawString(e, itemNo & ". 申請者", strFont, Brushes.Black, CPoint(25), stringPosY, print)
        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:申請者等情報/p:郵便番号"
        text = GetShinseiXml(WszXPath)
        ' The postal code needs at least seven characters here as well.
        text = text.Substring(0, 3) & "-" & text.Substring(3, 4) '7桁の郵便番号を-付の8文字にする
        DrawString(e, "住所", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, False, True, True)
        DrawString(e, "郵便番号 " & text, strFont, Brushes.Black, CPoint(87), stringPosY, print)

        WszXPath = "//p:申請書/p:申請者等情報/p:住所/p:都道府県_市区町村/p:市区町村"
        text = GetShinseiXml(WszXPath)
        DrawString(e, "市区町村コード " & text, strFont, Brushes.Black, CPoint(130), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, False, False, True)
        currentRow += 1

        RowToPos(currentRow)
        '住所
        WszXPath = "//p:申請書/p:申請者等情報/p:住所"
        text = XmlJusho(WszXPath)

        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "氏名又は名称", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True)
        WszXPath = "//p:申請書/p:申請者等情報/p:社団名_クラブ名_又は氏名"
        text = GetShinseiXml(WszXPath)
        DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
        WszXPath = "//p:申請書/p:申請者等情報/p:社団名_クラブ名_又は氏名フリガナ"
        text = GetShinseiXml(WszXPath)
        DrawString(e, text, strFont, Brushes.Black, CPoint(130), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True)

        WszXPath = "//p:申請書/p:申請者等情報/p:団体_個人の別"
        text = GetShinseiXml(WszXPath)
        If text = "1" Then
            '申請者が代表者有のとき
            currentRow += 1

            RowToPos(currentRow)
            WszXPath = "//p:申請書/p:申請者等情報/p:代表者名"
            text = GetShinseiXml(WszXPath)
            DrawString(e, "", strFont, Brushes.Black, CPoint(27), stringPosY, print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            DrawString(e, "代表者 " & text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        Else
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        End If

        ' Only the opening form has the grounds section; unlike the renewal form, a stored "1"
        ' prints as 有 here.
        If _TetsuzukiId = KaikyokuConst Then
            currentRow += 1

            RowToPos(currentRow)
            itemNo += 1
            DrawString(e, itemNo & ". 電波法第5条に規定する欠格事由", strFont, Brushes.Black, CPoint(25), stringPosY, print)
            currentRow += 1

            RowToPos(currentRow)
            WszXPath = "//p:申請書/p:欠格事由"
            text = GetShinseiXml(WszXPath)
            If text = "1" Then
                text = "   有"
            Else
                text = "   無"
            End If
            DrawString(e, "相対的欠格事由", strFont, Brushes.Black, CPoint(27), stringPosY, print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)
            DrawString(e, "処分歴(第3項)    " & text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, False, True)
        End If

        currentRow += 1
        RowToPos(currentRow)
        itemNo += 1
        DrawString(e, itemNo & ". 免許に関する事項 ", strFont, Brushes.Black, CPoint(25), stringPosY, print)
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "① 無線局の種別及び局数", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)
        DrawString(e, "アマチュア局　1局", strFont, Brushes.Black, CPoint(87), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, True, True)

        ' Callsign and licence number are read from the record part of the file, not from the
        ' properties.
        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:無線局の種別等/p:呼出符号"
        text = GetShinseiXml(WszXPath)
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "② 識別信号(コールサイン)", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:無線局の種別等/p:免許の番号"
        text = XmlMenkyo(WszXPath)
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "③ 免許の番号", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        ' The opening form has an empty licence-date row, since no licence exists yet.
        If _TetsuzukiId = KaikyokuConst Then
            currentRow += 1

            RowToPos(currentRow)
            DrawString(e, "④ 免許の年月日", strFont, Brushes.Black, CPoint(27), stringPosY, print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            DrawString(e, "", strFont, Brushes.Black, CPoint(87), stringPosY, print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        End If
        If _TetsuzukiId = KaikyokuConst Then

            currentRow += 1

            RowToPos(currentRow)
            WszXPath = "//p:申請書/p:希望する免許の有効期間"
            ' The validity period is printed with GetShinseiXml, that is as the element's
            ' InnerText, which joins the text of all its child elements without separators.
            text = GetShinseiXml(WszXPath)
            DrawString(e, "⑤ 希望する免許の有効期間", strFont, Brushes.Black, CPoint(27), stringPosY, print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

        End If

        WszXPath = "//p:申請書/p:備考/p:備考_入力欄"
        text = GetShinseiXml(WszXPath)
        ' The remark row appears only when the remark is non-empty, and the text is printed
        ' unwrapped on a single row.
        If text <> "" Then

            currentRow += 1
            RowToPos(currentRow)
            DrawString(e, "⑥ 備考", strFont, Brushes.Black, CPoint(27), stringPosY, print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        End If
        ' The fee section appears only on the opening form; prepayment "1" prints as 有, and period
        ' type "1" means until expiry.
        If _TetsuzukiId = KaikyokuConst Then

            currentRow += 1
            RowToPos(currentRow)
            itemNo += 1

            DrawString(e, itemNo & ". 電波利用料　ー　①電波利用料の前納", strFont, Brushes.Black, CPoint(25), stringPosY, print)
            currentRow += 1
            RowToPos(currentRow)
            WszXPath = "//p:申請書/p:電波利用料の前納の申出/p:前納_有無"
            text = GetShinseiXml(WszXPath)
            If text = "1" Then
                text = "有"
            Else
                text = "無"
            End If
            DrawString(e, "前納の申出の有無", strFont, Brushes.Black, CPoint(27), stringPosY, print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)
            DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, True, True)

            currentRow += 1
            RowToPos(currentRow)
            'note こう書く必要がある
            WszXPath = "//p:申請書/p:電波利用料の前納の申出/p:前納に係る期間/p:前納に係る期間区分"
            text = GetShinseiXml(WszXPath)
            If text = "1" Then
                text = "有効期間満了まで"
            Else
                WszXPath = "//p:申請書/p:電波利用料の前納の申出/p:前納に係る期間/p:年"
                text = GetShinseiXml(WszXPath) & " 年"
            End If
            DrawString(e, "前納に係る期間", strFont, Brushes.Black, CPoint(27), stringPosY, print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
            DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)


        End If


        ' The contact section closes the form for every procedure.
        currentRow += 1

        RowToPos(currentRow)
        itemNo += 1
        DrawString(e, itemNo & ". 申請の内容に関する連絡先", strFont, Brushes.Black, CPoint(25), stringPosY, print)
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "氏名", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True)
        WszXPath = "//p:申請書/p:申請者等情報/p:申請に関する連絡責任者/p:氏名"
        text = GetShinseiXml(WszXPath)
        DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
        WszXPath = "//p:申請書/p:申請者等情報/p:申請に関する連絡責任者/p:氏名フリガナ"
        text = GetShinseiXml(WszXPath)
        DrawString(e, text, strFont, Brushes.Black, CPoint(130), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:申請者等情報/p:申請に関する連絡責任者/p:電話番号"
        text = GetShinseiXml(WszXPath)
        DrawString(e, "電話番号", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)
        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:申請者等情報/p:申請に関する連絡責任者/p:電子メールアドレス"
        text = GetShinseiXml(WszXPath)
        DrawString(e, "電子メールアドレス", strFont, Brushes.Black, CPoint(27), stringPosY, print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True)
        DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True)

    End Sub

    ''' <summary>
    ''' Draws the station record (columns 1 to 14); every draw call passes Print through, so a call
    ''' with Print False only advances currentRow and measures the section.
    ''' </summary>
    Private Sub PrintJikousho_PrintPage(ByRef e As Printing.PrintPageEventArgs, Print As Boolean)
        Dim nodeRoot As XmlNode
        Dim nodeList As XmlNodeList
        Dim i As Integer
        Dim WszXPath As String
        Dim WszJusho As String
        Dim WszShinseiKind As String
        Dim WszSyozoku As String
        Dim WszKomoku As String
        Dim WszBangou As String
        Dim strBrush As Brush
        Dim WszText As String
        Dim itemXml(9) As String
        Dim itemRan(3) As String
        Dim BikouList As XmlNodeList

        '13 工事設計書の印字
        currentRow += 2

        ' The record starts two rows below the application form's last row.
        RowToPos(currentRow)
        DrawString(e, "無線局事項書", strFont, Brushes.Black, CPoint(25), stringPosY, Print)

        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:無線局の種別等/p:免許の番号"
        WszBangou = XmlMenkyo(WszXPath)

        DrawString(e, "1 免許の番号", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True, Print)
        DrawString(e, WszBangou, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, False, True, Print)
        currentRow += 1

        RowToPos(currentRow)
        ' Opening prints 開設, and every other procedure reaching this form prints 変更.
        WszShinseiKind = If(_TetsuzukiId = KaikyokuConst, "開設", "変更")
        DrawString(e, "2 申請（届出）の区分", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
        DrawString(e, WszShinseiKind, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:申請者等情報/p:団体_個人の別"
        WszJusho = GetShinseiXml(WszXPath)

        ' The club/individual code is turned into text through the 社団_個人 section of the code
        ' table.
        WszSyozoku = GetSoutsuCode("社団_個人", WszJusho, "")
        DrawString(e, "3 社団(クラブ)/個人の別", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
        DrawString(e, WszSyozoku, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        currentRow += 1

        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:郵便番号"
        WszJusho = GetShinseiXml(WszXPath)
        ' Only a seven-digit postal code is shown, hyphenated; anything else leaves the value
        ' empty.
        If WszJusho.Length = 7 Then  '7桁の郵便番号を-付の8文字にする
            WszJusho = WszJusho.Substring(0, 3) & "-" & WszJusho.Substring(3, 4)
        Else
            WszJusho = ""
        End If
        DrawString(e, "4 住所", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
        DrawString(e, "郵便番号 " & WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY, Print)

        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:住所/p:都道府県_市区町村/p:市区町村"
        WszJusho = GetShinseiXml(WszXPath)
        DrawString(e, "市区町村コード " & WszJusho, strFont, Brushes.Black, CPoint(130), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
        currentRow += 1

        RowToPos(currentRow)
        '住所
        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:住所"
        WszJusho = XmlJusho(WszXPath)

        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
        DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
        currentRow += 1

        RowToPos(currentRow)
        '電話番号
        WszXPath = "//p:申請書/p:事項書_工事設計書情報//p:申請_届出_者名等/p:電話番号"
        WszJusho = GetShinseiXml(WszXPath)

        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
        DrawString(e, "電話番号", strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(110), stringPosY, Print)

        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        '国籍（もし半角空白以外のものが定義されていれば)
        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:国籍"
        WszJusho = GetShinseiXml(WszXPath)
        If WszJusho <> "" Then
            ' Nationality codes are looked up in the same jichitai list; as in XmlJusho, a code
            ' not in it gives "".
            WszJusho = If(jichitai.ContainsKey(WszJusho), jichitai(WszJusho), "")
        Else
            WszJusho = ""
        End If
        ' The nationality row is added only when the code resolved to a name.
        If WszJusho <> "" Then   '国籍が定義されているとき
            currentRow += 1

            RowToPos(currentRow)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, "国籍" & ChrW(&H3000), strFont, Brushes.Black, CPoint(87), stringPosY, Print) ' &H3000は全角空白（実際はなにも印字されない）
            DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(110), stringPosY, Print)

            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:社団_個人の別"
        WszJusho = GetShinseiXml(WszXPath)

        ' "1" prints the club name and representative on two rows; otherwise the personal name and
        ' its reading share one row.
        If WszJusho = "1" Then
            '申請者が代表者有のとき
            currentRow += 1
            RowToPos(currentRow)

            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:社団_クラブ_名"
            WszJusho = GetShinseiXml(WszXPath)
            DrawString(e, "5 氏名/社団名称", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
            DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
            currentRow += 1

            RowToPos(currentRow)
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:代表者_姓名/p:姓"
            WszJusho = GetShinseiXml(WszXPath)
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:代表者_姓名/p:名"
            WszJusho = WszJusho & " " & GetShinseiXml(WszXPath)

            DrawString(e, "", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, "代表者 " & WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        Else
            '申請者が法人格ななし
            currentRow += 1
            RowToPos(currentRow)

            DrawString(e, "5 氏名/社団名称", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:氏名_姓名/p:姓"
            WszJusho = GetShinseiXml(WszXPath)
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:氏名_姓名/p:名"
            WszJusho = WszJusho & " " & GetShinseiXml(WszXPath)
            DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:氏名フリガナ_姓名/p:姓フリガナ"
            WszJusho = GetShinseiXml(WszXPath)
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:申請_届出_者名等/p:氏名フリガナ_姓名/p:名フリガナ"
            WszJusho = WszJusho & " " & GetShinseiXml(WszXPath)
            DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(130), stringPosY, Print)

            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:無線局の種別等/p:工事落成の予定期日"
        ' Completion type "1" counts months and "2" counts days from the provisional licence, "3"
        ' is a fixed date, and any other value omits the row.
        WszJusho = GetShinseiXml(WszXPath & "/p:工事落成の予定期日_区分")
        If WszJusho = "1" Then
            '予備免許の日から起算して何か月か
            WszXPath = WszXPath & "/p:月目"
            WszJusho = "予備免許の日から " & GetShinseiXml(WszXPath) & "月目の日"
        ElseIf WszJusho = "2" Then
            '予備免許の日から起算して何日か
            WszXPath = WszXPath & "/p:日目"
            WszJusho = "予備免許の日から " & GetShinseiXml(WszXPath) & "日目の日"
        ElseIf WszJusho = "3" Then
            '　　年　月　日まで
            WszXPath = WszXPath & "/p:日付指定"
            WszJusho = XmlDate(WszXPath)
        Else
            WszJusho = ""
        End If

        If WszJusho <> "" Then
            currentRow += 1
            RowToPos(currentRow)
            DrawString(e, "6 工事落成の予定期日", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:目的等/p:無線従事者免許証の番号"
        ' An empty foreign-certificate flag means a domestic operator licence: the upper and lower
        ' number parts joined with a hyphen, or the upper part alone when the lower is empty.
        WszJusho = GetShinseiXml(WszXPath & "/p:c.施行規則第34条の8に規定する_外国政府の証明書")
        If WszJusho = "" Then
            'アマチュア無線の方の資格申請の場合
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:目的等/p:無線従事者免許証の番号/p:番号"
            WszJusho = GetShinseiXml(WszXPath & "/p:上位1")
            WszSyozoku = GetShinseiXml(WszXPath & "/p:下位1")
            If WszSyozoku <> "" Then
                WszJusho &= "-" & WszSyozoku
            End If
        ElseIf WszJusho = "1" Then
            '施行規則第34条の8に規定する外国政府の免許証保有者の場合
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:目的等/p:無線従事者免許証の番号/p:番号"
            ' Flag "1" prints the foreign certificate's name followed by its number in brackets.
            WszKomoku = GetShinseiXml(WszXPath & "/p:上位1")  '施行規則第34条の8に規定する外国政府の免許証種別
            WszSyozoku = GetShinseiXml(WszXPath & "/p:下位1")
            WszJusho = GetSoutsuCode("外国政府の証明書", WszJusho) &
                "(" & WszKomoku
            If WszSyozoku <> "" Then
                WszJusho &= "-" & WszSyozoku
            End If
            WszJusho &= ")"
        Else
            '外国政府及アマチュア無線の方の資格申請の場合
            WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:目的等/p:無線従事者免許証の番号/p:番号"
            ' Any other flag prints the foreign certificate and, after it, the domestic
            ' qualification applied for at the same time, named through the code table.
            WszKomoku = GetShinseiXml(WszXPath & "/p:上位1")
            WszSyozoku = GetShinseiXml(WszXPath & "/p:下位1")
            WszJusho = GetSoutsuCode("外国政府の証明書", WszJusho)
            WszJusho &= "(" & WszKomoku & ")  "
            WszSyozoku = GetSoutsuCode("アマチュア無線従事者資格", WszSyozoku)
            WszJusho &= "同時申請の資格(" & WszSyozoku & ")  "
        End If

        '無線資格
        If WszJusho <> "" Then
            currentRow += 1
            RowToPos(currentRow)
            ' Column 7 is printed in red when the operator licence number is flagged as changed.
            strBrush = If(Henkouran(1), Brushes.Red, Brushes.Black)
            DrawString(e, "7 無線従事者免許証番号", strFont, strBrush, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, WszJusho, strFont, strBrush, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "8 無線局の目的,通信事項", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
        ' Purpose and traffic are fixed text separated by a full-width space.
        WszJusho = "目的:アマチュア業務用" & ChrW(&H3000) & "通信事項:アマチュア業務に関する事項"
        DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)

        currentRow += 1

        '[9] 呼出符号
        RowToPos(currentRow)
        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:無線局の種別等/p:呼出符号"
        WszJusho = GetShinseiXml(WszXPath)
        ' Column 9 is printed in red when the callsign is flagged as changed.
        strBrush = If(Henkouran(2), Brushes.Red, Brushes.Black)
        DrawString(e, "9 呼出符号", strFont, strBrush, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
        DrawString(e, WszJusho, strFont, strBrush, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)

        '[10] 設置の場所
        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:設置場所等/p:無線設備の設置場所又は常置場所/p:住所"
        ' The site row appears only when XmlJusho resolves the address; a code missing from the
        ' list hides the whole row.
        WszJusho = XmlJusho(WszXPath)
        If WszJusho <> "" Then
            currentRow += 1
            RowToPos(currentRow)
            strBrush = If(Henkouran(3), Brushes.Red, Brushes.Black)
            DrawString(e, "10 設置場所/常置場所", strFont, strBrush, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, WszJusho, strFont, strBrush, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If
        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:設置場所等/p:移動範囲"
        ' An empty or unknown movement-range code gives "" and the row is left out.
        WszJusho = GetSoutsuCode("移動範囲", GetShinseiXml(WszXPath))
        If WszJusho <> "" Then
            currentRow += 1
            RowToPos(currentRow)
            strBrush = If(Henkouran(4), Brushes.Red, Brushes.Black)
            DrawString(e, "11 移動範囲", strFont, strBrush, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, WszJusho, strFont, strBrush, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

        currentRow += 1
        RowToPos(currentRow)
        ' Column 12 has a two-row heading; the red or black brush chosen here is kept for its
        ' second line.
        strBrush = If(Henkouran(5), Brushes.Red, Brushes.Black)
        DrawString(e, "12 電波の型式/周波", strFont, strBrush, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(65), linePosYBottom, False, False, True, True, Print)
        DrawString(e, "希望する", strFont, Brushes.Black, CPoint(68), stringPosY, Print)
        DrawLine(e, CPoint(65), linePosYTop, CPoint(85), linePosYBottom, False, False, False, True, Print)
        DrawString(e, "", strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(175), linePosYBottom, False, False, False, True, Print)
        DrawString(e, "空中線", strFont, Brushes.Black, CPoint(176), stringPosY, Print)
        DrawLine(e, CPoint(175), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)

        currentRow += 1
        RowToPos(currentRow)

        DrawString(e, "    数帯・空中線電力", strFont, strBrush, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(65), linePosYBottom, False, False, True, True, Print)

        DrawString(e, "周波数帯", strFont, Brushes.Black, CPoint(67), stringPosY, Print)
        DrawLine(e, CPoint(65), linePosYTop, CPoint(85), linePosYBottom, False, True, False, True, Print)

        ' Drawn half a row higher, so 電波の型式 sits across both heading rows.
        DrawString(e, "電波の型式", strFont, Brushes.Black, CPoint(117), stringPosY - CInt(RowHeight / 2), Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(175), linePosYBottom, False, True, False, True, Print)

        DrawString(e, " 電力", strFont, Brushes.Black, CPoint(177), stringPosY, Print)
        DrawLine(e, CPoint(175), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)


        WszXPath = "//p:申請書/p:事項書_工事設計書情報/p:周波数/p:周波数情報"
        nodeList = _ShinseiXML.SelectNodes(WszXPath, nsmgr)

        ' With no frequency entries a message is shown during printing, and the section goes on
        ' without frequency rows.
        If nodeList.Count = 0 Then
            MessageBox.Show(
            "工事設計書の周波数情報が見つかりません")
        Else
            For i = 0 To nodeList.Count - 1
                ' Each frequency row is drawn only while rows remain; on reaching MaxPrintRows the
                ' left column is closed and the routine ends with currentRow at or past the limit,
                ' which makes the caller break the page.
                If currentRow < MaxPrintRows Then
                    PrintJikousho13(e, nodeList(i), Print)
                    If i = nodeList.Count - 1 Then
                        DrawLine(e, CPoint(25), linePosYTop, CPoint(65), linePosYBottom, False, True, True, True, Print)
                    End If
                Else
                    DrawLine(e, CPoint(25), linePosYTop, CPoint(65), linePosYBottom, False, True, True, True, Print)
                    jikousho13PrintedLine = i
                    Exit Sub
                End If
            Next
        End If

        WszText = ""
        ' The changed items become a list of column numbers. Example: flags 2 and 5 give "9  12
        ' ", printed in red.
        For i = 0 To Henkouran.Length - 1
            If Henkouran(i) = True Then WszText = WszText & HenkouranCont(i) & "  "
        Next
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "13 変更する欄の番号", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
        DrawString(e, WszText, strFont, Brushes.Red, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(65), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        ' Labels for up to four derived remark entries; itemRan holds their flags in the same
        ' order.
        itemXml = {"呼出符号", "旧呼出符号希望", "免許の番号", "転出先地方局"}
        itemRan = {"", "", "", ""}

        ' The file must have a 備考 node with 備考_呼出符号 and その他_備考 children, since their ChildNodes
        ' are read without a Nothing check.
        nodeRoot = _ShinseiXML.SelectSingleNode("//p:申請書/p:事項書_工事設計書情報/p:備考", nsmgr)
        '備考の中からitemXmlのうち０でないものを得る
        BikouList = nodeRoot.SelectSingleNode("p:備考_呼出符号", nsmgr).ChildNodes
        ' Children are matched by parts of their names; a value of "0" counts as not set, any
        ' other value is kept trimmed.
        For Each X In BikouList
            If X.name.contains("c.現にアマチュア局") Then
                itemRan(0) = If(X.innertext = "0", "", X.innertext.trim)
            ElseIf X.name.contains("c.過去にアマチュア局") Then
                itemRan(1) = If(X.innertext = "0", "", X.innertext.trim)
            ElseIf X.name.contains("c.旧呼出符号希望") Then
                itemRan(2) = If(X.innertext = "0", "", X.innertext.trim)
            End If

        Next
        BikouList = nodeRoot.SelectSingleNode("p:その他_備考", nsmgr).ChildNodes
        For Each X In BikouList
            ' A non-empty callsign-change entry sets both the licence-number and the moving-office
            ' flags, overriding the earlier value of the former.
            If X.name.contains("c.呼出符号の変更") AndAlso X.innertext <> "" Then
                itemRan(2) = X.innertext.trim
                itemRan(3) = X.innertext.trim
                Exit For
            End If
        Next

        Dim rantxtList = New List(Of String)
        If itemRan(0) = "1" Then
            ' Only flags equal to "1" produce an entry, each as "label : value".
            rantxtList.Add(itemXml(0) & " : " & nodeRoot.SelectSingleNode("p:呼出符号", nsmgr).InnerText)
        End If
        If itemRan(1) = "1" Then
            rantxtList.Add(itemXml(1) & " : " & nodeRoot.SelectSingleNode("p:旧呼出符号希望", nsmgr).InnerText)
        End If
        If itemRan(2) = "1" Then
            ' A missing licence-number node reaches XmlMenkyo as Nothing, which gives "".
            rantxtList.Add(itemXml(2) & " : " & XmlMenkyo(nodeRoot.SelectSingleNode("p:その他_備考/p:免許の番号", nsmgr)))
        End If
        If itemRan(3) = "1" Then
            ' The destination office is named through the 届出先 section, with "0" when the code is
            ' unknown.
            rantxtList.Add(itemXml(3) & " : " & GetSoutsuCode("届出先", nodeRoot.SelectSingleNode("p:転出先地方局", nsmgr).InnerText, "0"))
        End If

        Dim txtList = New List(Of String)
        WszJusho = nodeRoot.SelectSingleNode("p:備考_入力欄", nsmgr).InnerText
        ' The free remark is wrapped at 350 pixels and appended after the derived entries.
        txtList = XmlBikou(WszJusho, 350, strFont)


        rantxtList.AddRange(txtList)

        WszJusho = "14 備考"
        If rantxtList.Count <> 0 Then
            For Each X In rantxtList
                ' Empty entries are skipped; the "14 備考" label is drawn only on the first row
                ' used.
                If X <> "" Then
                    currentRow += 1

                    RowToPos(currentRow)
                    DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(27), stringPosY, Print)
                    DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
                    DrawString(e, X, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
                    DrawLine(e, CPoint(65), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
                    WszJusho = ""

                End If
            Next
        Else
            ' With no entries at all, one empty labelled row is still drawn.
            currentRow += 1

            RowToPos(currentRow)
            DrawString(e, WszJusho, strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
            DrawLine(e, CPoint(87), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
        End If

        ' The closing line runs under the last row across the whole table, so the record ends
        ' boxed.
        DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, True, True, Print)

    End Sub

    ''' <summary>
    ''' Draws one frequency row of column 12: band name, symbol with its emission types, and power.
    ''' </summary>
    Private Sub PrintJikousho13(ByRef e As Printing.PrintPageEventArgs, n As XmlNode, Print As Boolean)
        Dim node As XmlNode
        Dim text As String
        Dim WszText As String
        Dim strBrush As Brush = Brushes.Black

        '事項書
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(65), linePosYBottom, False, False, True, True, Print)
        '周波数帯とサービスコード
        node = n.SelectSingleNode("p:周波数帯", nsmgr)
        ' The band code is turned into a name through the 周波数帯 section; an unknown code prints as
        ' "".
        text = GetSoutsuCode("周波数帯", node.InnerText)
        DrawString(e, text, strFont, Brushes.Black, CPoint(67), stringPosY, Print)
        DrawLine(e, CPoint(65), linePosYTop, CPoint(85), linePosYBottom, False, True, False, True, Print)

        'サービス
        text = n.SelectSingleNode("p:記号", nsmgr).InnerText
        ' Symbol "XXX" stands for every available type, frequency and power, so a fixed sentence
        ' fills the row and no power is printed.
        If text = "XXX" Then
            Dim WszAllTypes As String = "指定可能なすべての電波の型式、周波数及び空中線電力"
            DrawString(e, WszAllTypes, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
            Exit Sub
        End If

        Dim nodeList As XmlNodeList
        nodeList = n.SelectNodes("p:電波の型式等情報", nsmgr)

        ' Non-empty emission types are appended with spaces. Example: symbol S with types T1 and
        ' T2 gives "S T1 T2".
        For Each XmlNode As XmlNode In nodeList
            Dim WkStr As String
            WkStr = XmlNode.SelectSingleNode("p:電波の型式", nsmgr).InnerText
            If WkStr <> "" Then
                text = text & " " & WkStr
            End If
        Next
        DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(175), linePosYBottom, False, True, False, True, Print)

        node = n.SelectSingleNode("p:空中線電力", nsmgr)
        ' The stored power in watts is shown with a unit by XmlPower, for example 50 as "50W".
        WszText = XmlPower(node.InnerText)
        DrawString(e, WszText, strFont, Brushes.Black, CPoint(177), stringPosY, Print)
        DrawLine(e, CPoint(175), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)

    End Sub


    ''' <summary>
    ''' Draws the heading of section 15 two rows down, in red when the design item is flagged as
    ''' changed.
    ''' </summary>
    Private Sub PrintSekkeishoH_PrintPage(ByRef e As Printing.PrintPageEventArgs, Node As XmlNode, Print As Boolean)
        currentRow += 2

        RowToPos(currentRow)
        Dim strBrush = If(Henkouran(6), Brushes.Red, Brushes.Black)
        DrawString(e, "15 工事設計書", strFont, strBrush, CPoint(25), stringPosY, Print)

    End Sub


    ''' <summary>
    ''' Draws one transmitter's design block: number and model, change type, certification number,
    ''' emission ranges, modulation, final stage, rated output and attached documents.
    ''' </summary>
    Private Sub PrintSekkeisho1_PrintPage(ByRef e As Printing.PrintPageEventArgs, Node As XmlNode, Print As Boolean)
        Dim text As String
        Dim wkText As String
        Dim WkKikilist As List(Of String)
        Dim KosuuList As List(Of String)
        Dim i As Integer
        Dim wkNode As XmlNode
        Dim ShudankanNode As XmlNode
        Dim nodeList As XmlNodeList
        Dim DenpaNodeList As XmlNodeList
        Dim WkDenpaNode As XmlNode
        Dim DenatsuList As List(Of String)

        currentRow += 1

        RowToPos(currentRow)
        text = Node.SelectSingleNode("p:装置の区別等/p:装置の区別", nsmgr).InnerText
        ' The model text comes from SouchiUnit.xml for the current licence number and this
        ' transmitter number, and is drawn in blue after the label.
        wkText = GetSouchiUnit(_License, text)
        DrawString(e, "第　" & text & " 送信機", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawString(e, wkText, strFont, Brushes.Blue, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, False, Print)

        text = Node.SelectSingleNode("p:装置の区別等/p:変更の種別", nsmgr).InnerText
        ' The change-type row appears only when a type is stored, and its value is printed in red.
        If text <> "" Then
            currentRow += 1
            RowToPos(currentRow)
            text = GetSoutsuCode("変更の種別", Node.SelectSingleNode("p:装置の区別等/p:変更の種別", nsmgr).InnerText)
            DrawString(e, "変更の種別", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, text, strFont, Brushes.Red, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

        text = Node.SelectSingleNode("p:装置の区別等/p:技術基準適合証明番号", nsmgr).InnerText
        If text <> "" Then
            currentRow += 1
            RowToPos(currentRow)
            ' The certification number is printed, followed in blue by the attributes
            ' GetGitekiCode finds for it.
            wkText = GetGitekiCode(text)
            DrawString(e, "技術基準適合証明番号", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            DrawString(e, wkText, strFont, Brushes.Blue, CPoint(120), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

        nodeList = Node.SelectNodes("p:装置の区別等/p:発射可能な電波の型式及び周波数の範囲情報", nsmgr)

        text = "周波数/電波の型式"
        For Each wkNode In nodeList
            wkText = wkNode.SelectSingleNode("p:周波数帯", nsmgr).InnerText
            If wkText <> "" Then
                ' The raw band code is the default, so an unknown code still prints as it is.
                wkText = GetSoutsuCode("周波数帯", wkText, wkText)
            End If

            If wkText <> "" Then

                Dim DenpaStr As String = ""
                DenpaNodeList = wkNode.SelectNodes("p:電波の型式等情報", nsmgr)
                DenpaStr = ""

                ' Emission types are gathered up to nine non-empty ones per row. Example: 11 types
                ' give one row after the 9th and one after the 11th; the band name and the column
                ' label appear only on the first row.
                Dim CNum As Integer = 0
                For i = 0 To DenpaNodeList.Count - 1
                    WkDenpaNode = DenpaNodeList.Item(i)
                    If WkDenpaNode.SelectSingleNode("p:電波の型式", nsmgr).InnerText <> "" Then
                        CNum += 1
                    End If
                    DenpaStr = DenpaStr & " " & WkDenpaNode.SelectSingleNode("p:電波の型式", nsmgr).InnerText
                    If CNum Mod 9 = 0 Or i = DenpaNodeList.Count - 1 Then
                        currentRow += 1

                        RowToPos(currentRow)
                        DrawString(e, text, strFont, Brushes.Black, CPoint(27), stringPosY, Print)
                        text = ""
                        DrawString(e, wkText, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
                        DrawString(e, DenpaStr, strFont, Brushes.Black, CPoint(112), stringPosY, Print)
                        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
                        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
                        DenpaStr = ""
                        wkText = ""
                    End If
                Next
            End If

        Next
        DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)

        nodeList = Node.SelectNodes("p:変調方式", nsmgr)

        text = "変調方式"
        For Each wkNode In nodeList
            '変調方式

            wkText = wkNode.SelectSingleNode("p:電波の型式", nsmgr).InnerText

            ' Each modulation row reads "type name"; when both parts are empty the value is a
            ' single space and the row is skipped.
            wkText = wkText & " " & GetSoutsuCode("変調方式", wkNode.SelectSingleNode("p:変調方式_コード", nsmgr).InnerText)
            wkText.Trim()
            If wkText <> "" And wkText <> " " Then
                currentRow += 1

                RowToPos(currentRow)
                DrawString(e, text, strFont, Brushes.Black, CPoint(27), stringPosY, Print)
                DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
                DrawString(e, wkText, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
                DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
                text = ""
            End If
        Next

        DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        '終段管


        WkKikilist = New List(Of String)
        KosuuList = New List(Of String)
        DenatsuList = New List(Of String)

        '終段管を求める
        ShudankanNode = Node.SelectSingleNode("p:終段管", nsmgr)

        '終段管の名称・個数情報
        nodeList = ShudankanNode.SelectNodes("p:名称個数情報", nsmgr)
        ' Final-stage names and counts are collected in pairs, and voltages separately in document
        ' order.
        For Each wkNode In nodeList
            WkKikilist.Add(wkNode.SelectSingleNode("p:終段管_名称", nsmgr).InnerText)
            KosuuList.Add(wkNode.SelectSingleNode("p:終段管_個数", nsmgr).InnerText)
        Next

        '終段管の電圧情報
        nodeList = ShudankanNode.SelectNodes("p:電圧情報", nsmgr)
        For Each wkNode In nodeList
            DenatsuList.Add(wkNode.SelectSingleNode("p:電圧", nsmgr).InnerText)
        Next

        ' Names and voltages are paired by index, with as many rows as the longer list. Example:
        ' two names and one voltage give two rows, the voltage only on the first; a row whose name
        ' exists but is empty is skipped.
        If WkKikilist.Count <> 0 Or DenatsuList.Count <> 0 Then
            Dim maxcnt As Integer
            text = "終段管"
            maxcnt = Math.Max(WkKikilist.Count, DenatsuList.Count)
            For i = 0 To maxcnt - 1
                If i > WkKikilist.Count - 1 OrElse WkKikilist(i) <> "" Then
                    currentRow += 1

                    RowToPos(currentRow)
                    DrawString(e, text, strFont, Brushes.Black, CPoint(27), stringPosY, Print)
                    text = ""
                    DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
                    If i <= WkKikilist.Count - 1 Then
                        DrawString(e, WkKikilist(i), strFont, Brushes.Black, CPoint(87), stringPosY, Print)
                        DrawString(e, KosuuList(i) & " 個", strFont, Brushes.Black, CPoint(132), stringPosY, Print)
                    End If
                    If i <= DenatsuList.Count - 1 Then
                        DrawString(e, DenatsuList(i) & " V", strFont, Brushes.Black, CPoint(162), stringPosY, Print)
                    End If
                    DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
                End If
            Next
            DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)

        End If

        nodeList = Node.SelectNodes("p:定格出力", nsmgr)
        text = ""
        wkText = ""
        For Each wkNode In nodeList
            ' Every rated value gets a "W" suffix. Example: 10 and 50 give "10W 50W ".
            text = text & wkNode.SelectSingleNode("p:定格出力値", nsmgr).InnerText & "W "
            wkText = wkText & wkNode.SelectSingleNode("p:定格出力値", nsmgr).InnerText & " "
        Next
        text.Trim()
        If wkText <> "" And wkText <> " " Then
            currentRow += 1

            RowToPos(currentRow)
            DrawString(e, "定格出力", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
            DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

        DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, False, Print)


        ' Title is shared with PrintBikou_PrintPage, which draws it on the first row it uses and
        ' then clears it, so an empty Title afterwards means at least one row was printed.
        Title = "添付書類"
        nodeList = Node.SelectNodes("p:添付書類_工事設計書", nsmgr)
        For Each wkNode In nodeList
            PrintBikou_PrintPage(e, wkNode, Print)
        Next

        If Title = "" Then
            DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, False, Print)
        End If

    End Sub

    ''' <summary>
    ''' Draws the second design part: antenna types, frequency-measuring equipment, other design
    ''' text and the attachment list.
    ''' </summary>
    Private Sub PrintSekkeisho2_PrintPage(ByRef e As Printing.PrintPageEventArgs, Print As Boolean)
        Dim WszText As String
        Dim WszKikakiBango As String

        Dim rootNode As XmlNode = _ShinseiXML.SelectSingleNode("//p:申請書/p:事項書_工事設計書情報/p:工事設計2", nsmgr)

        ' Two row advances before the first row leave one empty row between the transmitters and
        ' this part.
        currentRow += 1

        RowToPos(currentRow)
        Dim ChildNodeList As XmlNodeList = rootNode.SelectNodes("p:送信空中線の型式情報", nsmgr)
        WszText = ""
        For Each NodeBase As XmlNode In ChildNodeList
            WszKikakiBango = NodeBase.SelectSingleNode("p:送信空中線の型式", nsmgr).InnerText
            If WszKikakiBango <> "" Then
                WszKikakiBango = GetSoutsuCode("空中線型式", WszKikakiBango, WszKikakiBango)
            End If

            WszText = WszText & "、" & WszKikakiBango
        Next
        ' Each type was added after a "、", and Mid drops the leading one. Example: X and Y give
        ' "、X、Y", then "X、Y".
        WszText = Mid(WszText, 2)
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "送信空中線の型式", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, True, True, True, True, Print)
        DrawString(e, WszText, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, True, True, False, True, Print)

        ' The element is first sought without a prefix, which matches only an element in no
        ' namespace, and then under the p prefix.
        Dim Node As XmlNode = rootNode.SelectSingleNode("周波数測定装置の有無", nsmgr)
        If Node Is Nothing Then
            Node = rootNode.SelectSingleNode("p:周波数測定装置の有無", nsmgr)
        End If
        WszText = Node.InnerText
        WszKikakiBango = GetSoutsuCode("周波数測定装置の有無", WszText, WszText)
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "周波数測定装置の有無", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
        DrawString(e, WszKikakiBango, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)

        Node = rootNode.SelectSingleNode("p:その他の工事設計", nsmgr)
        ' When the code table has no entry, the default sentence is printed.
        WszText = GetSoutsuCode("その他の工事設計", Node.InnerText, "電波法第３章に規定する条件に合致する。")
        currentRow += 1

        RowToPos(currentRow)
        DrawString(e, "その他の工事設計", strFont, Brushes.Black, CPoint(27), stringPosY, Print)
        DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, True, True, True, Print)
        DrawString(e, WszText, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
        DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)

        ' Attachments here are listed under the label 備考.
        Title = "備考"
        ChildNodeList = _ShinseiXML.SelectNodes("//p:申請書/p:事項書_工事設計書情報/p:添付書類", nsmgr)
        For Each NodeBase As XmlNode In ChildNodeList
            PrintBikou_PrintPage(e, NodeBase, Print)
        Next


        If Title = "" Then
            DrawLine(e, CPoint(25), linePosYTop, CPoint(190), linePosYBottom, False, True, False, True, Print)
        End If

    End Sub

    ''' <summary>
    ''' Prints one attachment node: its document-type name and file name on one row, then its memo
    ''' wrapped at 350 pixels, with Title drawn only on the first row used.
    ''' </summary>
    Private Sub PrintBikou_PrintPage(ByRef e As Printing.PrintPageEventArgs, Node As XmlNode, Print As Boolean)
        Dim text As String
        Dim wkText As String

        ' The node must contain 書類種別, 添付ファイル名 and 通信欄, since InnerText is read without a Nothing
        ' check.
        text = GetSoutsuCode("添付書類", Node.SelectSingleNode("p:書類種別", nsmgr).InnerText)
        wkText = Node.SelectSingleNode("p:添付ファイル名", nsmgr).InnerText
        text = text & " " & wkText
        text = text.Trim

        If text <> "" Then
            currentRow += 1

            RowToPos(currentRow)
            DrawString(e, Title, strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            Title = ""
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
            DrawString(e, text, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
        End If

        text = Node.SelectSingleNode("p:通信欄", nsmgr).InnerText

        Dim bikou As List(Of String)  '通信欄内容
        bikou = XmlBikou(text, 350, strFont)
        For Each wkText In bikou
            currentRow += 1

            RowToPos(currentRow)
            DrawString(e, Title, strFont, Brushes.Black, CPoint(27), stringPosY, Print)
            DrawLine(e, CPoint(25), linePosYTop, CPoint(85), linePosYBottom, False, False, True, True, Print)
            DrawString(e, wkText, strFont, Brushes.Black, CPoint(87), stringPosY, Print)
            DrawLine(e, CPoint(85), linePosYTop, CPoint(190), linePosYBottom, False, False, False, True, Print)
            text = ""
            Title = ""
        Next

    End Sub

    ''' <summary>
    ''' Draws text at a point only when Print is True; with False nothing is drawn, which is what
    ''' lets a section be measured by row count alone.
    ''' </summary>
    Public Sub DrawString(ByRef e As Printing.PrintPageEventArgs,
            text As String, strFont As Font, Brush As Brush,
            X As Integer, y As Integer, Print As Boolean)
        '印字
        If Print = True Then
            e.Graphics.DrawString(text, strFont, Brush, X, y)
        End If
    End Sub
    ''' <summary>
    ''' The rectangle form is used for aligned header text; the Rectangle values passed by callers
    ''' widen to RectangleF.
    ''' </summary>
    Public Sub DrawString(ByRef e As Printing.PrintPageEventArgs,
            s As String, strFont As Font,
            Brush As Brush, rect As RectangleF,
            sf As StringFormat, Print As Boolean)

        If Print = True Then
            e.Graphics.DrawString(s, strFont, Brush, rect, sf)
        End If
    End Sub

    ''' <summary>
    ''' Same rule as DrawString: with Print False no line is drawn, but the call still belongs to
    ''' the measured layout.
    ''' </summary>
    Public Sub DrawLine(ByRef e As Printing.PrintPageEventArgs,
            x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer,
            top As Boolean, bottom As Boolean, left As Boolean, right As Boolean, Print As Boolean)
        If Print = True Then
            DrawLine(e, x1, y1, x2, y2, top, bottom, left, right)
        End If

    End Sub

    ''' <summary>
    ''' Draws any chosen sides of the box from (x1, y1) to (x2, y2); leaving sides out lets rows
    ''' above and below share one outline.
    ''' </summary>
    Public Sub DrawLine(ByRef e As Printing.PrintPageEventArgs,
            x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer,
            top As Boolean, bottom As Boolean, left As Boolean, right As Boolean)
        If top Then
            e.Graphics.DrawLine(Pens.Black, x1, y1, x2, y1)
        End If
        If bottom Then
            e.Graphics.DrawLine(Pens.Black, x1, y2, x2, y2)
        End If
        If left Then
            e.Graphics.DrawLine(Pens.Black, x1, y1, x1, y2)
        End If
        If right Then
            e.Graphics.DrawLine(Pens.Black, x2, y1, x2, y2)
        End If

    End Sub


    ''' <summary>
    ''' Turns millimetres into hundredths of an inch, rounded on return. Example: 25 gives 98, 85
    ''' gives 335, 190 gives 748, which is the rowWidth of an A4 sheet.
    ''' </summary>
    Private Function CPoint(Unitmm As Integer) As Integer
        Return (Unitmm / 0.254)
    End Function

    ''' <summary>
    ''' The reverse of CPoint, rounded; 79 gives 20.
    ''' </summary>
    Private Function CUnitmm(Point As Integer) As Integer
        Return (Point * 0.254)
    End Function
    ''' <summary>
    ''' Turns a row number into y positions: the top line at row * RowHeight - 1, the bottom line
    ''' RowHeight lower, and text offset by half the gap left by the font. Example: row 2 gives top
    ''' 39, bottom 59 and text at 44.
    ''' </summary>
    Private Sub RowToPos(row As Integer)
        linePosYTop = (row * RowHeight) - 1
        linePosYBottom = linePosYTop + RowHeight
        stringPosY = linePosYTop + CInt((RowHeight - FHeight) / 2)
        If row = 0 Then
            isRowTop = True
            isRowBottom = False
        ElseIf row >= maxRow Then
            isRowTop = False
            isRowTop = True
        Else
            isRowTop = False
            isRowTop = False
        End If
    End Sub

    ''' <summary>
    ''' Wraps a fixed sample remark at 250 pixels and shows each resulting line in a message box,
    ''' for checking the width-based XmlBikou.
    ''' </summary>
    Private Sub ButtonTest_Click(sender As Object, e As EventArgs) Handles ButtonTest.Click
        Dim list = New List(Of String)
        Dim bikou As String

        bikou = "abc" & vbCr & "あいうえおかきくけこさしすせそなにぬねのはひふへほまみむめもdefghijklmnopqrstuvwxyz"
        list = XmlBikou(bikou, 250, strFont)
        For i = 0 To list.Count - 1
            MessageBox.Show(list(i))

        Next
    End Sub
    Private Sub OpenFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

    End Sub

End Class
