' Stand-in for Microsoft Excel, a host program that can't be had here. It holds only the members
' that frmExcel01/02/03 call, under the interop's namespace, and hands the workbook work to EPPlus.
' PrintOut appends the sheet as text to a .prn file beside the workbook; Visible shows a plain
' window listing the sheet's cells.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports OfficeOpenXml
Imports OfficeOpenXml.Style

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    <ProgId("Excel.Application"), ComVisible(True)>
    Public Class Application
        ''' <summary>
        ''' EnableEvents, Calculation, ScreenUpdating and DisplayAlerts only store their value in
        ''' this stub and nothing reads them. In Excel they switch events, recalculation, screen
        ''' redraw and prompts.
        ''' </summary>
        Public Property EnableEvents As Boolean = True
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property Selection As Object
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public ReadOnly Property ActiveWindow As New Window(Me)
        Friend Book As Workbook
        Friend Form As System.Windows.Forms.Form

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public WriteOnly Property Visible As Boolean
            Set(value As Boolean)
                If value And Form Is Nothing Then
                    Form = New System.Windows.Forms.Form With {.Text = Path.GetFileName(Book.FullName), .Width = 800, .Height = 500}
                    Form.Controls.Add(New System.Windows.Forms.TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = System.Windows.Forms.ScrollBars.Both, .WordWrap = False, .Dock = System.Windows.Forms.DockStyle.Fill, .Text = Book.Worksheets(1).Text()})
                End If
                If Form IsNot Nothing Then Form.Visible = value
            End Set
        End Property

        Public Sub Quit()
            If Book IsNot Nothing Then Book.Close()
            If Form IsNot Nothing Then Form.Close()
        End Sub
    End Class

    Public Class Window
        Private ReadOnly App As Application

        Friend Sub New(app As Application)
            Me.App = app
        End Sub

        Public WriteOnly Property Caption As String
            Set(value As String)
                If App.Form IsNot Nothing Then App.Form.Text = value
            End Set
        End Property
    End Class

    Public Class Workbooks
        Private ReadOnly App As Application

        Friend Sub New(app As Application)
            Me.App = app
        End Sub

        Public Function Open(Filename As String) As Workbook
            App.Book = New Workbook(App, Filename)
            Return App.Book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly App As Application
        Private Package As ExcelPackage
        Private ReadOnly Sheets As New Dictionary(Of Integer, Worksheet)
        Friend ReadOnly FullName As String

        Friend Sub New(app As Application, filename As String)
            Me.App = app
            FullName = Path.GetFullPath(filename)
            If Not File.Exists(FullName) Then Throw New FileNotFoundException("'" & FullName & "' が見つかりません。", FullName)
            Package = New ExcelPackage(New FileInfo(FullName))
        End Sub

        Public ReadOnly Property Worksheets(Index As Integer) As Worksheet
            Get
                If Not Sheets.ContainsKey(Index) Then Sheets(Index) = New Worksheet(App, Me, Package.Workbook.Worksheets(Index))
                Return Sheets(Index)
            End Get
        End Property

        ' Formulas are computed, as Excel does, before the file is written.
        Public Sub Save()
            Package.Workbook.Calculate()
            Package.Save()
            Package = New ExcelPackage(New FileInfo(FullName))
            For Each entry In Sheets
                entry.Value.Sheet = Package.Workbook.Worksheets(entry.Key)
            Next
        End Sub

        ' Closes without saving.
        Public Sub Close()
            Package.Dispose()
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly App As Application
        Private ReadOnly Book As Workbook
        Friend Sheet As ExcelWorksheet

        Friend Sub New(app As Application, book As Workbook, sheet As ExcelWorksheet)
            Me.App = app
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        Public ReadOnly Property Range(Cell1 As String) As Range
            Get
                Return New Range(App, Me, Cell1)
            End Get
        End Property

        ' "a:b" stands for whole rows a to b.
        Public ReadOnly Property Rows(RowIndex As String) As Range
            Get
                Dim parts = RowIndex.Split(":"c)
                Return New Range(App, Me, "A" & parts(0) & ":A" & parts(parts.Length - 1))
            End Get
        End Property

        ''' <summary>
        ''' An empty body in this stub, whereas Excel's Worksheet.Select activates and selects the
        ''' sheet.
        ''' </summary>
        Public Sub [Select]()
        End Sub

        ' The printer's stand-in: the used range as text, a line a row, cells tab-separated, then a
        ' form-feed line for the end of the page.
        Public Sub PrintOut(Optional From As Object = Nothing, Optional [To] As Object = Nothing, Optional Copies As Object = Nothing, Optional Preview As Object = Nothing, Optional ActivePrinter As Object = Nothing, Optional PrintToFile As Object = Nothing, Optional Collate As Object = Nothing)
            ' Every argument is ignored in this stub, whereas Excel's PrintOut uses From, To and
            ' Copies to choose the pages and the number of copies.
            File.AppendAllText(Path.ChangeExtension(Book.FullName, ".prn"), Text() & vbFormFeed & vbCrLf)
        End Sub

        Friend Function Text() As String
            Dim sb As New System.Text.StringBuilder
            If Sheet.Dimension Is Nothing Then Return ""
            For r = 1 To Sheet.Dimension.End.Row
                Dim cells As New List(Of String)
                For c = 1 To Sheet.Dimension.End.Column
                    cells.Add(Sheet.Cells(r, c).Text)
                Next
                sb.Append(String.Join(vbTab, cells)).Append(vbCrLf)
            Next
            Return sb.ToString()
        End Function
    End Class

    Public Class Range
        Private ReadOnly App As Application
        Private ReadOnly Owner As Worksheet
        Private ReadOnly Address As ExcelAddress

        Friend Sub New(app As Application, owner As Worksheet, address As String)
            Me.App = app
            Me.Owner = owner
            Me.Address = New ExcelAddress(address)
        End Sub

        Private ReadOnly Property Cells As ExcelRange
            Get
                Return Owner.Sheet.Cells(Address.Address)
            End Get
        End Property

        ' Typed text is taken as Excel takes it: 'text, =formula, a number, or plain text.
        Public WriteOnly Property Value As Object
            Set(value As Object)
                Dim number As Double
                Dim text = TryCast(value, String)
                If text Is Nothing Then
                    Cells.Value = value
                ElseIf text = "" Then
                    Cells.Value = Nothing
                ElseIf text.StartsWith("'") Then
                    Cells.Value = text.Substring(1)
                ElseIf text.StartsWith("=") Then
                    Cells.Formula = text.Substring(1)
                ElseIf Double.TryParse(text, NumberStyles.Number, CultureInfo.InvariantCulture, number) Then
                    Cells.Value = number
                Else
                    Cells.Value = text
                End If
            End Set
        End Property

        Public WriteOnly Property NumberFormat As Object
            Set(value As Object)
                Cells.Style.Numberformat.Format = CStr(value)
            End Set
        End Property

        Public Sub [Select]()
            App.Selection = Me
        End Sub

        Public ReadOnly Property Borders(Index As Integer) As Border
            Get
                Return New Border(Owner.Sheet, Address, Index)
            End Get
        End Property

        ' Deletes the range's rows; the rows below move up.
        Public Sub Delete(Optional Shift As Object = Nothing)
            ' Shift is ignored and whole rows are always deleted. Excel's Range.Delete on a range
            ' narrower than the sheet removes only those cells and shifts the neighbours up or
            ' left.
            Owner.Sheet.DeleteRow(Address.Start.Row, Address.End.Row - Address.Start.Row + 1)
        End Sub
    End Class

    Public Class Border
        Private ReadOnly Sheet As ExcelWorksheet
        Private ReadOnly Address As ExcelAddress
        Private ReadOnly Index As Integer

        Friend Sub New(sheet As ExcelWorksheet, address As ExcelAddress, index As Integer)
            Me.Sheet = sheet
            Me.Address = address
            Me.Index = index
        End Sub

        ' Index: 7 left, 8 top, 9 bottom, 10 right edge, 11 inside vertical, 12 inside horizontal.
        ' Weight: 1 hairline, 2 thin, -4138 medium.
        Public WriteOnly Property Weight As Integer
            Set(value As Integer)
                ' Any weight other than 1 and -4138, including xlThick (4), becomes a thin line in
                ' this stub, whereas Excel draws xlThick as a thick line.
                Dim style = If(value = 1, ExcelBorderStyle.Hair, If(value = -4138, ExcelBorderStyle.Medium, ExcelBorderStyle.Thin))
                Dim r1 = Address.Start.Row, c1 = Address.Start.Column, r2 = Address.End.Row, c2 = Address.End.Column
                Select Case Index
                    Case 7 : Sheet.Cells(r1, c1, r2, c1).Style.Border.Left.Style = style
                    Case 8 : Sheet.Cells(r1, c1, r1, c2).Style.Border.Top.Style = style
                    Case 9 : Sheet.Cells(r2, c1, r2, c2).Style.Border.Bottom.Style = style
                    Case 10 : Sheet.Cells(r1, c2, r2, c2).Style.Border.Right.Style = style
                    Case 11 : If c2 > c1 Then Sheet.Cells(r1, c1, r2, c2 - 1).Style.Border.Right.Style = style
                    Case 12 : If r2 > r1 Then Sheet.Cells(r1, c1, r2 - 1, c2).Style.Border.Bottom.Style = style
                End Select
            End Set
        End Property
    End Class

End Namespace
