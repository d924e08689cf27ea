' STAND-IN for Microsoft Excel, a host program that is not on this machine. It is not Excel:
' it holds only the members that quavaRa calls, keeps cell values in memory, and when the
' program hands a workbook to the user (Workbook.UserControl = True) it writes the first sheet
' to BookN.csv in the current folder (N counts the workbooks of the run).

Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlSheetVisibility
        xlSheetHidden = 0
        xlSheetVisible = -1
    End Enum

    Public Enum XlBordersIndex
        xlEdgeTop = 8
    End Enum

    Public Enum XlWindowState
        xlNormal = -4143
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Public Property Visible As Boolean
        Public Property WindowState As XlWindowState
        Public Property UserControl As Boolean
        Public ReadOnly Property Workbooks As New Workbooks()

        Public ReadOnly Property Version As String
            Get
                ' Always "16.0" in this stub, whatever is asked; Excel reports the version of the
                ' copy that is installed.
                Return "16.0"
            End Get
        End Property
    End Class

    Public Class Workbooks
        Private Shared booksOfRun As Integer

        Public Function Add() As Workbook
            booksOfRun += 1
            Return New Workbook(booksOfRun)
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly bookNumber As Integer
        Private ReadOnly firstSheet As New Worksheet()
        Private ReadOnly firstWindow As New Window()
        Private handedToUser As Boolean

        Friend Sub New(ByVal number As Integer)
            bookNumber = number
        End Sub

        Public ReadOnly Property Worksheets(ByVal index As Object) As Object
            Get
                ' The index is ignored and the one sheet comes back; Excel returns the sheet at
                ' that index and fails on one that does not exist.
                Return firstSheet
            End Get
        End Property

        Public ReadOnly Property Windows(ByVal index As Object) As Window
            Get
                ' The index is ignored here too; Excel looks the window up by it.
                Return firstWindow
            End Get
        End Property

        Public Property UserControl As Boolean
            Get
                Return handedToUser
            End Get
            Set(ByVal value As Boolean)
                handedToUser = value
                If value Then firstSheet.WriteCsv("Book" & bookNumber & ".csv")
            End Set
        End Property
    End Class

    Public Class Window
        Private ReadOnly paneList As New Dictionary(Of Integer, Pane)
        Public Property SplitRow As Integer

        Public ReadOnly Property Panes(ByVal index As Integer) As Pane
            Get
                If Not paneList.ContainsKey(index) Then paneList(index) = New Pane()
                Return paneList(index)
            End Get
        End Property
    End Class

    Public Class Pane
        ' Rows a pane shows: the stand-in has no screen, so this is a fixed window height.
        Private Const RowsShown As Integer = 40
        Public Property ScrollRow As Integer = 1

        Public ReadOnly Property VisibleRange As Range
            Get
                ' Covers column 1 only, whereas Excel's VisibleRange spans every column the pane
                ' shows.
                Return New Range(Nothing, ScrollRow, 1, ScrollRow + RowsShown - 1, 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly cellValues As New Dictionary(Of Long, Object)
        Friend lastRow As Integer
        Friend lastColumn As Integer
        Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible

        Public Property Cells(ByVal row As Integer, ByVal column As Integer) As Object
            Get
                Return New Range(Me, row, column, row, column)
            End Get
            Set(ByVal value As Object)
                SetValue(row, column, value)
            End Set
        End Property

        Public ReadOnly Property Range(ByVal cell1 As String, ByVal cell2 As String) As Range
            Get
                Dim r1, c1, r2, c2 As Integer
                ParseAddress(cell1, r1, c1)
                ParseAddress(cell2, r2, c2)
                Return New Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
            End Get
        End Property

        Friend Function GetValue(ByVal row As Integer, ByVal column As Integer) As Object
            Dim value As Object = Nothing
            cellValues.TryGetValue(CLng(row) * 65536 + column, value)
            Return value
        End Function

        Friend Sub SetValue(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            If TypeOf value Is Range Then value = DirectCast(value, Range).Value
            cellValues(CLng(row) * 65536 + column) = value
            lastRow = Math.Max(lastRow, row)
            lastColumn = Math.Max(lastColumn, column)
        End Sub

        ' "AB25" is column 28, row 25.
        Private Shared Sub ParseAddress(ByVal address As String, ByRef row As Integer, ByRef column As Integer)
            Dim i As Integer = 0
            column = 0
            While i < address.Length AndAlso Char.IsLetter(address(i))
                column = column * 26 + (AscW(Char.ToUpperInvariant(address(i))) - 64)
                i += 1
            End While
            row = Integer.Parse(address.Substring(i), CultureInfo.InvariantCulture)
        End Sub

        Friend Sub WriteCsv(ByVal fileName As String)
            Dim text As New StringBuilder()
            For row As Integer = 1 To lastRow
                Dim fields As New List(Of String)
                For column As Integer = 1 To lastColumn
                    fields.Add(CsvField(GetValue(row, column)))
                Next
                text.Append(String.Join(",", fields)).Append(vbLf)
            Next
            File.WriteAllText(Path.Combine(Directory.GetCurrentDirectory(), fileName), text.ToString())
        End Sub

        Private Shared Function CsvField(ByVal value As Object) As String
            If value Is Nothing Then Return ""
            Dim field As String = Convert.ToString(value, CultureInfo.InvariantCulture)
            If field.IndexOfAny(New Char() {","c, """"c, ControlChars.Lf}) >= 0 Then
                field = """" & field.Replace("""", """""") & """"
            End If
            Return field
        End Function
    End Class

    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly top, left, bottom, right As Integer
        Private ReadOnly edgeBorders As New Dictionary(Of XlBordersIndex, Border)

        Friend Sub New(ByVal sheet As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            Me.sheet = sheet
            Me.top = top
            Me.left = left
            Me.bottom = bottom
            Me.right = right
        End Sub

        Public ReadOnly Property Font As New Font()

        Public ReadOnly Property Rows As Range
            Get
                ' Narrowed to the left column, so Count still gives the row count; Excel's Rows
                ' keeps every column of the range.
                Return New Range(sheet, top, left, bottom, left)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return (bottom - top + 1) * (right - left + 1)
            End Get
        End Property

        Public ReadOnly Property Borders(ByVal index As XlBordersIndex) As Border
            Get
                If Not edgeBorders.ContainsKey(index) Then edgeBorders(index) = New Border()
                Return edgeBorders(index)
            End Get
        End Property

        ' A 2-D array fills the range from its element (0, 0); a single value fills every cell.
        Public Property Value As Object
            Get
                ' Returns only the top-left cell; Excel gives a 2-D array for a range of more than
                ' one cell.
                Return sheet.GetValue(top, left)
            End Get
            Set(ByVal newValue As Object)
                Dim grid As Array = TryCast(newValue, Array)
                For row As Integer = top To bottom
                    For column As Integer = left To right
                        If grid IsNot Nothing AndAlso grid.Rank = 2 Then
                            sheet.SetValue(row, column, grid.GetValue(row - top, column - left))
                        Else
                            sheet.SetValue(row, column, newValue)
                        End If
                    Next
                Next
            End Set
        End Property

        ''' <summary>
        ''' Does nothing in this stub; Excel makes the range's cell the active one.
        ''' </summary>
        Public Sub Activate()
        End Sub
    End Class

    Public Class Font
        Public Property Color As Object
        Public Property Size As Object
        Public Property Bold As Object
    End Class

    Public Class Border
        Public Property Weight As Object
        Public Property Color As Object
    End Class

End Namespace
