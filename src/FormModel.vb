' Lets the user edit the units listed under one license in an XML file, and writes the list back
' when the form closes. Load reads the file, finds the License element whose Id attribute matches
' the license number, and copies each of its Unit children into a DataTable that the grid shows
' through BindingSource1. Closing replaces that element's children with one Unit per row that has
' a unit number, then saves the file. If no License matched at load, closing appends a new one
' instead. The XmlDocument, the matched element and the isNewLicense flag carry state from load to
' close.
Imports System.ComponentModel
Imports System.Xml

Public Class FormModel

    Private xmlFileName As String
    Private xmlDoc As New XmlDocument()
    Private rootElement As XmlElement
    Private StoreLicenseElement As XmlElement
    Private LicenseElement As XmlElement
    Private LicenseElementList As XmlNodeList
    Private LicenseNo As String
    ''' <summary>
    ''' Stays True unless load finds a matching License, which tells closing to create the element.
    ''' </summary>
    Private isNewLicense As Boolean = True
    Private Callsign As String

    Const ConstLicense As String = "License"
    Const ConstId As String = "Id"

    Const ConstUnit As String = "Unit"
    Const ConstModel As String = "Model"
    Const ConstComment As String = "Comment"

    Private DataSet1 As New DataSet()
    Private DataTable1 As New DataTable(ConstUnit)
    ''' <summary>
    ''' Parallel arrays: index 0 is the unit number, stored as the Id attribute, and the later names
    ''' become child elements on save.
    ''' </summary>
    Private itemName() As String = {"UnitNo", ConstModel, ConstComment}
    Private colSize() As Integer = {60, 200, 250}

    Private Sub FormModel_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            xmlFileName = FormDLitePrinter.SouchiUnitFilePath
            LicenseNo = FormDLitePrinter.License
            Callsign = FormDLitePrinter.Callsign
            If Callsign <> "" Then
                Me.Text = "免許証番号 : " + LicenseNo + "(" + Callsign + ")"
            Else
                If LicenseNo <> "" Then
                    Me.Text = "免許証番号 : " + LicenseNo
                Else
                    Me.Text = "免許証番号 : "
                End If
            End If

            DataSet1 = New DataSet()
            DataTable1 = New DataTable(ConstUnit)

            For Each item As String In itemName
                DataTable1.Columns.Add(item)
            Next
            ' A duplicate unit number typed into the grid breaks this constraint, and the grid
            ' reports it through DataError.
            DataTable1.Columns(0).Unique = True
            xmlDoc.Load(xmlFileName)
            rootElement = xmlDoc.DocumentElement
            LicenseElementList = rootElement.SelectNodes(ConstLicense)
            For Each LicenseEl As XmlElement In LicenseElementList
                ' Only the first matching License is read, and Exit For stops the search there.
                If LicenseNo = LicenseEl.GetAttribute(ConstId) Then
                    StoreLicenseElement = LicenseEl
                    isNewLicense = False
                    Dim UnitElementList As XmlNodeList = LicenseEl.SelectNodes(ConstUnit)
                    For Each UnitEl As XmlElement In UnitElementList
                        Dim row As DataRow = DataTable1.NewRow()
                        row.Item(itemName(0)) = UnitEl.GetAttribute(ConstId)
                        ' A Unit lacking a Model or Comment child reads it as "", so every unit
                        ' is listed and saved again on close.
                        row.Item(itemName(1)) = If(UnitEl.SelectSingleNode(ConstModel)?.InnerText, "")
                        row.Item(itemName(2)) = If(UnitEl.SelectSingleNode(ConstComment)?.InnerText, "")
                        DataTable1.Rows.Add(row)
                    Next
                    Exit For
                End If
            Next

            ' The table is filled before it is bound: Mono's grid shows no row added to a bound
            ' table.
            BindingSource1.DataSource = DataTable1
            BindingNavigator1.BindingSource = BindingSource1
            DataGridView1.DataSource = BindingSource1
            DataGridView1.AutoGenerateColumns = True

            DataGridView1.Columns.Item(itemName(0)).Width = colSize(0)
            DataGridView1.Columns.Item(itemName(1)).Width = colSize(1)
            DataGridView1.Columns.Item(itemName(2)).Width = colSize(2)
            ' Sums each column width plus a 15-pixel margin, so 60+200+250 plus 3×15 gives 555.
            Dim totalWidth As Integer
            With DataGridView1
                For Each col As DataGridViewColumn In .Columns
                    totalWidth = totalWidth + col.Width + 15
                Next
                .Size = New Size(totalWidth, .Size.Height)
            End With
            Me.ClientSize = New Size(totalWidth, Me.ClientSize.Height)

        Catch ex As Exception
            ' An error that occurs after the file is read still leaves rootElement set, so closing
            ' writes whatever the table holds.
            MessageBox.Show("エラー　発生")
        End Try

    End Sub

    Private Sub FormModel_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing

        ' A file that could not be read at load is left as it is.
        If rootElement Is Nothing Then
            Exit Sub
        End If
        LicenseElement = StoreLicenseElement
        If isNewLicense Then
            ' 新規免許の場合
            LicenseElement = xmlDoc.CreateElement(ConstLicense)
            LicenseElement.SetAttribute(ConstId, LicenseNo)
            rootElement.AppendChild(LicenseElement)
        Else
            ' 免許があればデータの削除をする
            For i As Integer = LicenseElement.ChildNodes.Count - 1 To 0 Step -1
                LicenseElement.RemoveChild(LicenseElement.ChildNodes(i))
            Next
        End If

        For Each row As DataRow In DataTable1.Rows
            ' Rows with an empty unit number are dropped, and so is a DBNull one, which ToString
            ' turns into "".
            If row.Item(itemName(0)).ToString() <> "" Then
                Dim Unitel As XmlElement = xmlDoc.CreateElement(ConstUnit)
                Unitel.SetAttribute(ConstId, row.Item(itemName(0)))
                LicenseElement.AppendChild(Unitel)
                ' Starts at 1 because UnitNo went into the Id attribute, so Model and then Comment
                ' become child elements.
                For i As Integer = 1 To itemName.Count - 1
                    Dim el As XmlElement = xmlDoc.CreateElement(itemName(i))
                    el.InnerText = row.Item(itemName(i)).ToString()
                    Unitel.AppendChild(el)
                Next
            End If
        Next
        ' Overwrites the same file read at load, so any other License elements are kept as they
        ' were.
        xmlDoc.Save(xmlFileName)

    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Shown for any data error in the grid, and a duplicate key is the case the message names.
        MessageBox.Show("Unit Noが重複しています。")
    End Sub

    ''' <summary>
    ''' Searches all descendants with that tag and returns the InnerXml of the last one, or "" when
    ''' none match.
    ''' </summary>
    Private Function GetContent(unitElement As XmlElement, ElementName As String) As String
        Dim wContent As String = ""
        Dim nodes As XmlNodeList = unitElement.GetElementsByTagName(ElementName)
        For i = 0 To nodes.Count - 1
            wContent = nodes(i).InnerXml
        Next
        Return wContent
    End Function

End Class
