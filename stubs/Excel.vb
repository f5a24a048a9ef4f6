' Stand-in for Microsoft Excel, a host program that this machine lacks. The program's late-bound code
' makes it through CreateObject("Excel.Application") (the ProgId below). It reads and writes real
' .xlsx/.xlsm books through ClosedXML and mirrors only the members of Excel's object model that the
' program calls. Page layout and printing are a renderer and a device: HPageBreaks gives the sheet's
' manual row breaks only, and PrintOut writes one line naming the sheet and its print area to
' standard output.
Imports System.IO
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Excel
    <ProgId("Excel.Application")>
    Public Class Application
        Private ReadOnly m_lstBooks As New List(Of Workbook)

        Public Property Visible As Boolean
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public ReadOnly Property ActiveWindow As New Window(Me)
        Friend Property ActiveSheet As Worksheet

        Friend Sub AddBook(ByVal objBook As Workbook)
            m_lstBooks.Add(objBook)
        End Sub

        Friend Sub RemoveBook(ByVal objBook As Workbook)
            m_lstBooks.Remove(objBook)
        End Sub

        ' Closes every open book without saving.
        Public Sub Quit()
            For Each objBook As Workbook In m_lstBooks.ToArray()
                objBook.Close(False)
            Next
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly m_objApp As Application

        Friend Sub New(ByVal objApp As Application)
            m_objApp = objApp
        End Sub

        ' The file is read into memory, so the book on disk is written only by Save.
        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing,
                             Optional ByVal [ReadOnly] As Boolean = False) As Workbook
            Dim strFullName As String = Path.GetFullPath(Filename)
            ' UpdateLinks is ignored here, unlike Excel, which uses it to decide whether external
            ' links are refreshed on open.
            Dim objBook As New Workbook(m_objApp, strFullName, [ReadOnly],
                                        New XLWorkbook(New MemoryStream(File.ReadAllBytes(strFullName))))
            m_objApp.AddBook(objBook)
            Return objBook
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly m_objApp As Application
        Private ReadOnly m_strFullName As String
        Private ReadOnly m_blnReadOnly As Boolean
        Private ReadOnly m_objBook As XLWorkbook

        Friend Sub New(ByVal objApp As Application, ByVal strFullName As String, ByVal blnReadOnly As Boolean, ByVal objBook As XLWorkbook)
            m_objApp = objApp
            m_strFullName = strFullName
            m_blnReadOnly = blnReadOnly
            m_objBook = objBook
            Worksheets = New Sheets(m_objApp, m_objBook)
        End Sub

        Public ReadOnly Property Worksheets As Sheets

        Public ReadOnly Property Path As String
            Get
                Return IO.Path.GetDirectoryName(m_strFullName)
            End Get
        End Property

        Public Sub Save()
            If m_blnReadOnly Then
                Throw New IOException("'" & IO.Path.GetFileName(m_strFullName) & "' is read-only and cannot be saved.")
            End If
            m_objBook.SaveAs(m_strFullName)
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Boolean = False)
            If SaveChanges Then
                Save()
            End If
            m_objApp.RemoveBook(Me)
            m_objBook.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly m_objApp As Application
        Private ReadOnly m_objBook As XLWorkbook

        Friend Sub New(ByVal objApp As Application, ByVal objBook As XLWorkbook)
            m_objApp = objApp
            m_objBook = objBook
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_objBook.Worksheets.Count
            End Get
        End Property

        ' The sheet of that name; a missing sheet fails as in Excel.
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                Dim objSheet As IXLWorksheet = Nothing
                ' Any index is converted to a sheet name here, so Worksheets(1) looks for a sheet
                ' named "1", unlike Excel, where a number selects the sheet by position.
                If Not m_objBook.Worksheets.TryGetWorksheet(CStr(Index), objSheet) Then
                    Throw New COMException("Subscript out of range: " & Convert.ToString(Index))
                End If
                Return New Worksheet(m_objApp, objSheet)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_objBook.Worksheets.Select(Function(objSheet) New Worksheet(m_objApp, objSheet)).GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly m_objApp As Application
        Friend ReadOnly Sheet As IXLWorksheet

        Friend Sub New(ByVal objApp As Application, ByVal objSheet As IXLWorksheet)
            m_objApp = objApp
            Sheet = objSheet
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Sheet.Name
            End Get
        End Property

        ' Excel's values: -1 visible, 0 hidden, 2 very hidden.
        Public ReadOnly Property Visible As Integer
            Get
                ' This stub only reads Visible; in Excel the property can also be set to hide or
                ' show a sheet.
                Select Case Sheet.Visibility
                    Case XLWorksheetVisibility.Visible
                        Return -1
                    Case XLWorksheetVisibility.Hidden
                        Return 0
                    Case Else
                        Return 2
                End Select
            End Get
        End Property

        Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
            Get
                Return New Range(Sheet.Range(RowIndex, ColumnIndex, RowIndex, ColumnIndex))
            End Get
        End Property

        ' An address such as "$E$5" or "$A$5:$Q$70", or the corner cells of the range.
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim objFirst As IXLRange = FP_ToRange(Cell1)
                If Cell2 Is Nothing Then
                    Return New Range(objFirst)
                End If
                Return New Range(Sheet.Range(objFirst.FirstCell().Address, FP_ToRange(Cell2).LastCell().Address))
            End Get
        End Property

        Private Function FP_ToRange(ByVal objCell As Object) As IXLRange
            If TypeOf objCell Is Range Then
                Return DirectCast(objCell, Range).Cells
            End If
            Return Sheet.Range(CStr(objCell))
        End Function

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return New RowsCollection()
            End Get
        End Property

        Public Sub [Select]()
            Sheet.SetTabActive()
            m_objApp.ActiveSheet = Me
        End Sub

        ' True while an AutoFilter hides rows.
        Public ReadOnly Property FilterMode As Boolean
            Get
                Return Sheet.AutoFilter.IsEnabled AndAlso Sheet.AutoFilter.HiddenRows.Any()
            End Get
        End Property

        ' Keeps the AutoFilter on its range with no criteria, and shows its rows again.
        Public Sub ShowAllData()
            Dim objRange As IXLRange = Sheet.AutoFilter.Range
            Sheet.AutoFilter.IsEnabled = False
            objRange.SetAutoFilter()
            For Each objRow As IXLRangeRow In objRange.Rows()
                objRow.WorksheetRow().Unhide()
            Next
        End Sub

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Sheet)
            End Get
        End Property

        Public ReadOnly Property HPageBreaks As HPageBreaks
            Get
                Return New HPageBreaks(Me)
            End Get
        End Property

        Public Sub PrintOut()
            Console.WriteLine("PrintOut " & Name & " " & PageSetup.PrintArea)
        End Sub
    End Class

    Public Class RowsCollection
        Public ReadOnly Property Count As Integer
            Get
                Return XLHelper.MaxRowNumber
            End Get
        End Property
    End Class

    Public Class Range
        Friend ReadOnly Cells As IXLRange

        Friend Sub New(ByVal objRange As IXLRange)
            Cells = objRange
        End Sub

        ' The first cell's value: a number (Double), text, Boolean, date, or Nothing when empty.
        Public ReadOnly Property Value As Object
            Get
                Dim objValue As XLCellValue = Cells.FirstCell().Value
                Select Case objValue.Type
                    Case XLDataType.Blank
                        Return Nothing
                    Case XLDataType.Boolean
                        Return objValue.GetBoolean()
                    Case XLDataType.Number
                        Return objValue.GetNumber()
                    Case XLDataType.DateTime
                        Return objValue.GetDateTime()
                    Case XLDataType.TimeSpan
                        Return objValue.GetUnifiedNumber()
                    Case Else
                        Return objValue.ToString()
                End Select
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return Cells.RangeAddress.FirstAddress.RowNumber
            End Get
        End Property

        ' Excel's xlUp (-4162): the last row at or above this one whose cell in this column holds a
        ' value or formula, else 1.
        Public ReadOnly Property [End](ByVal Direction As Integer) As Range
            Get
                ' Only xlUp is supported, while Excel also takes xlDown, xlToLeft and xlToRight.
                ' Starting from a filled cell, this returns that same cell, whereas Excel moves on
                ' to the top of the filled block or to the next filled cell above.
                If Direction <> -4162 Then
                    Throw New NotSupportedException("End supports xlUp (-4162) only.")
                End If
                Dim objCell As IXLCell = Cells.FirstCell()
                Dim intRow As Integer = objCell.WorksheetColumn().CellsUsed(XLCellsUsedOptions.Contents) _
                    .Select(Function(objUsed) objUsed.Address.RowNumber) _
                    .Where(Function(intUsed) intUsed <= objCell.Address.RowNumber) _
                    .DefaultIfEmpty(1).Max()
                Return New Range(objCell.Worksheet.Range(intRow, objCell.Address.ColumnNumber, intRow, objCell.Address.ColumnNumber))
            End Get
        End Property

        Public WriteOnly Property FormulaR1C1 As String
            Set(ByVal value As String)
                For Each objCell As IXLCell In Cells.Cells()
                    objCell.FormulaR1C1 = value
                Next
            End Set
        End Property

        Public ReadOnly Property AddressLocal As String
            Get
                Return Cells.RangeAddress.ToStringFixed()
            End Get
        End Property
    End Class

    Public Class Window
        Private ReadOnly m_objApp As Application

        Friend Sub New(ByVal objApp As Application)
            m_objApp = objApp
        End Sub

        ' Excel's values: 1 normal, 2 page break preview, 3 page layout; the active sheet's view.
        Public Property View As Integer
            Get
                ' ActiveSheet is set only by Worksheet.Select in this stub, so View fails until
                ' some sheet has been selected; in Excel the active window always has an active
                ' sheet.
                Return CInt(m_objApp.ActiveSheet.Sheet.SheetView.View) + 1
            End Get
            Set(ByVal value As Integer)
                m_objApp.ActiveSheet.Sheet.SheetView.View = CType(value - 1, XLSheetViewOptions)
            End Set
        End Property
    End Class

    Public Class PageSetup
        Private ReadOnly m_objSheet As IXLWorksheet

        Friend Sub New(ByVal objSheet As IXLWorksheet)
            m_objSheet = objSheet
        End Sub

        Public Property PrintArea As String
            Get
                Return String.Join(",", m_objSheet.PageSetup.PrintAreas.Select(Function(objArea) objArea.RangeAddress.ToStringFixed()))
            End Get
            Set(ByVal value As String)
                m_objSheet.PageSetup.PrintAreas.Clear()
                m_objSheet.PageSetup.PrintAreas.Add(value)
            End Set
        End Property
    End Class

    ' The sheet's manual row breaks, in row order.
    Public Class HPageBreaks
        Private ReadOnly m_objSheet As Worksheet
        Private ReadOnly m_lstRows As List(Of Integer)

        Friend Sub New(ByVal objSheet As Worksheet)
            m_objSheet = objSheet
            m_lstRows = objSheet.Sheet.PageSetup.RowBreaks.OrderBy(Function(intRow) intRow).ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_lstRows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As HPageBreak
            Get
                Return New HPageBreak(m_objSheet.Cells(m_lstRows(Index - 1) + 1, 1))
            End Get
        End Property
    End Class

    ' Location is the first cell below the break.
    Public Class HPageBreak
        Friend Sub New(ByVal objLocation As Range)
            Location = objLocation
        End Sub

        Public ReadOnly Property Location As Range
    End Class
End Namespace
