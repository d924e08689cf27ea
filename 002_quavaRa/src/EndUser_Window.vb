' Streams digitized channel data from a form into a new Excel worksheet. When Start is pressed,
' DirectToExcel_OpenNewSpreadSheet_And_WriteHeader attaches to or launches Excel, checks its
' version, adds a workbook and writes a header block for each selected channel, and digitizing
' starts only if all of that succeeds. As segments arrive, EndUser_SegmentProcessor writes a time
' column and one column per channel into fixed rows below the header, scrolls the lower pane, and
' releases Excel after the last point or on an error. The xlApp, xlBook and xlSheet fields are the
' shared state: opening sets them, each segment write reads them, and ShutDownOurLinkToExcel
' releases and clears them, after which segment calls return at once.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office
Imports Microsoft.Office.Interop

Friend Class EndUser_Window

    ''' <summary>
    ''' Set by the open routines and cleared by ShutDownOurLinkToExcel. Write_Header_to_Spreadsheet
    ''' reads xlBook from this field, not from a parameter, so xlBook must be assigned before the
    ''' header is written.
    ''' </summary>
    Dim xlBook As Excel.Workbook = Nothing
    Dim xlApp As Excel.Application = Nothing
    Dim xlSheet As Excel.Worksheet = Nothing

    ''' <summary>
    ''' Fixed row layout of the sheet, each block following the previous one. Header rows 1–2; notes
    ''' start at 3 (1+2); the channel info heading is at 8 (3+4+1); channel info rows are 10–21
    ''' (8+2, twelve rows); the channel data heading is at 23 (10+12+1); data starts at row 25
    ''' (23+2).
    ''' </summary>
    Const Header_Top_rowNum As Long = 1
    Const Header_numOfRows As Long = 2

    Const NotesInfo_Top_rowNum As Long = Header_Top_rowNum + Header_numOfRows
    Const NotesInfo_numOfRows As Long = 4

    Const ChanInfo_Header_Top_rowNum As Long = NotesInfo_Top_rowNum + NotesInfo_numOfRows + 1
    Const ChanInfo_Top_rowNum As Long = ChanInfo_Header_Top_rowNum + 2
    Const ChanInfo_numOfRows As Long = 12

    Const chanData_Header_Top_rowNum As Long = ChanInfo_Top_rowNum + ChanInfo_numOfRows + 1
    Const chanData_Top_rowNum As Long = chanData_Header_Top_rowNum + 2

    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As IntPtr) As IntPtr
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Const gDebug As Integer = 0
    ''' <summary>
    ''' Counts synthetic points only when the gDebugPts branch of EndUser_SegmentProcessor is
    ''' enabled.
    ''' </summary>
    Public DebugPtNum As Integer = -1
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As EndUser_Window
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Runs the application's default instance of this form.
    ''' </summary>
    Public Shared Sub Main()
        Windows.Forms.Application.Run(My.Forms.EndUser_Window)
    End Sub
	
	''' <summary>
	''' Records the first instance as the default when DefInstance is creating it, or when this
	''' form's type declares the assembly entry point. Any exception from that reflection lookup is
	''' swallowed, and the form then simply isn't recorded.
	''' </summary>
	Public Sub New()
		MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Creates a new form lazily when none exists or the stored one has been disposed.
    ''' m_InitializingDefInstance is raised around the constructor call so that New stores the
    ''' instance.
    ''' </summary>
    Public Shared Property DefInstance() As EndUser_Window
        Get
            If m_vb6FormDefInstance Is Nothing _
             OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New EndUser_Window()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal value As EndUser_Window)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Runs on form load. Shared initialization comes first, then these globals overwrite its
    ''' defaults before they are handed to DigitizeProcess_SetTimingParams. Changing the globals
    ''' after that call has no effect on the timing parameters already passed.
    ''' </summary>
    Public Sub EndUser_StartProgram()
        Initialize_elvoBex_MAIN(Me, DefInstance, 1)
        'For this program, we override some of the settings that make the most sense for the dialog box.
        'For a description of the settings below, see the DigitizeProcess_SetTimingParams() subroutine.
        gNumScans = 1
        gPtsPerScan_nextDigi = 100
        gSampleRate_nextDigi = 1#
        gContinuousScans = 0
        gProcessSegmentsInsteadOfScans = True
        gRun_EndUser_PostAcqAnalysis = True
        gRun_EndUser_SegmentProcessor = True
        gCopyChannelsFromNetworkPage = True
        gWaitTillDigitizationCompletes = False
        ' gContinuousScans is stored as a number and is passed on as a Boolean, true for any
        ' non-zero value.
        DigitizeProcess_SetTimingParams(gPtsPerScan_nextDigi, gNumScans, gSampleRate_nextDigi, gContinuousScans <> 0, _
                gProcessSegmentsInsteadOfScans, gRun_EndUser_PostAcqAnalysis, gRun_EndUser_SegmentProcessor, gCopyChannelsFromNetworkPage, gWaitTillDigitizationCompletes)
        DigitizeProcess_SetControlItems(StartStopButton)
    End Sub

    ''' <summary>
    ''' Returns True only when Excel is open at version 8 or later, a workbook and first sheet
    ''' exist, and the header was written. Every failure path shows a message and returns False. The
    ''' Excel-side paths also release the link, so no half-open workbook stays referenced by the
    ''' fields.
    ''' </summary>
    Private Function DirectToExcel_OpenNewSpreadSheet_And_WriteHeader() As Boolean
        Dim bRet As Boolean = False
        Const kSub As String = "DirectToExcel_OpenNewSpreadSheet"
        Dim OS_Func As String = "begin"

        On Error GoTo ErrorHandler

        ' With no channels selected there would be nothing to write, so the routine stops before
        ' Excel is touched.
        If gNumDigiCh <= 0 Then
            MsgBox("We cannot start digitizing since you have not yet selected channels for digitizing. To do that, click the 'Channels' button in the Setup area and then enable channels for digitizing by clicking rectangle to left of channel value. It will turn red when enabled.")
            Exit Function
        End If

        If Not Open_Excel_Application() Then
            MsgBox( _
                    "We could not launch Excel.  In order to run this program, you need Excel Version >= 8.x (Microsoft Office >= 97) on your computer." _
                    )
            Exit Function
        End If

        Dim xl_versio_str As String
        Dim xl_versio_num As Double
        Dim xlVersNum_pos As Long
        ' Only the major number before the first dot is kept, for example "16.0" becomes "16". A
        ' string without a dot is converted whole, and a non-numeric result raises an error, which
        ' goes to ErrorHandler.
        xl_versio_str = xlApp.Version
        If IsNothing(xl_versio_str) Then
            GoTo Incompatible_Excel_Application
        ElseIf (Len(xl_versio_str) < 1) Then
            GoTo Incompatible_Excel_Application
        End If

        xlVersNum_pos = xl_versio_str.IndexOf(".")
        If xlVersNum_pos >= 1 Then xl_versio_str = xl_versio_str.Substring(0, xlVersNum_pos)
        OS_Func = "System.Convert.ToDouble(xl_versio_str)"
        xl_versio_num = System.Convert.ToDouble(xl_versio_str)
        ' This version check and the empty-string checks above are the only routes into
        ' Incompatible_Excel_Application. The Return True above it keeps the success path from
        ' falling into that label.
        If xl_versio_num < 8 Then GoTo Incompatible_Excel_Application

        OS_Func = "CType(xlApp.Workbooks.Add, Excel.Workbook)"
        xlBook = CType(xlApp.Workbooks.Add, Excel.Workbook)

        OS_Func = "CType(xlBook.Worksheets(1), Excel.Worksheet)"
        xlSheet = CType(xlBook.Worksheets(1), Excel.Worksheet)
        OS_Func = "xlSheet.Visible = True"

        xlSheet.Visible = Excel.XlSheetVisibility.xlSheetVisible
        ' When the header fails, Write_Header_to_Spreadsheet has already shown its error and
        ' released the link.
        If Not Write_Header_to_Spreadsheet(xlSheet) Then Return bRet

        Return True

Incompatible_Excel_Application:
        MsgBox( _
                    "We see Excel software on your computer, yet it is too old.  We need Excel Version >= 8.x (Microsoft Office >= 97) to run this program." _
                )
        ShutDownOurLinkToExcel()
        Exit Function

ErrorHandler: 
        MsgBox("ERROR: Direct To Excel, er = " & Format(Err.Number, "D") & _
                ", func = " & kSub & _
                ", osRout = " & OS_Func & _
                ", errMsg = " & Err.Description)
        ShutDownOurLinkToExcel()
        Exit Function
    End Function
    ''' <summary>
    ''' Fills rows 1–2 with channel names and units, writes a date and time into the notes block,
    ''' writes twelve labelled info rows per channel (column B for channel 0, C for channel 1, and
    ''' so on), draws blue top borders at each block heading, and splits the window. It returns
    ''' False on a Nothing sheet or any Excel error, and an error also releases the link.
    ''' </summary>
    Public Function Write_Header_to_Spreadsheet(ByRef xlSheet As Excel.Worksheet) As Boolean
        Const kSub As String = "Write_Header_to_Spreadsheet"
        Dim chanNum As Short
        Dim moduleNum As Short
        Dim deviceNum As Short
        Dim netNum As Short
        Dim er As Short
        Dim lastBorderColumnNum As Integer
        Dim i As Short
        Dim chanDescript As String = ""
        Dim userName As String = ""
        Dim OS_Func As String = ""
        Dim Units As String = ""
        Dim pointsPerScan As Int64
        Dim sampleRate As Double
        Dim xStart As Double


        Write_Header_to_Spreadsheet = False
        If IsNothing(xlSheet) Then
            Exit Function
        End If

        OS_Func = "begin"

        'Write the header.
        On Error GoTo ErrorHandler

        OS_Func = "xlSheet.Cells(Header_Top_rowNum, 1)"
        xlSheet.Cells(Header_Top_rowNum, 1) = "Seconds"

        xlSheet.Cells(NotesInfo_Top_rowNum, 1) = "Notes"
        xlSheet.Cells(NotesInfo_Top_rowNum, 1).font.color = RGB(0, 0, 255)

        xlSheet.Cells(NotesInfo_Top_rowNum, 1).font.bold = True


        ' Selects B4, the first notes row beside the "Notes" label, so the user can start typing
        ' notes there.
        xlSheet.Cells(4, 2).activate()
        xlSheet.Cells(NotesInfo_Top_rowNum, 6) = "Date:"
        xlSheet.Cells(NotesInfo_Top_rowNum, 6).font.color = RGB(0, 0, 255)

        xlSheet.Cells(NotesInfo_Top_rowNum, 6).font.bold = True

        xlSheet.Cells(NotesInfo_Top_rowNum, 7) = Now.Date
        ' The time parts are not zero-padded, so 9:05:07 is written as "9:5:7".
        xlSheet.Cells(NotesInfo_Top_rowNum, 8) = _
                Format(Now.Hour, "D") & ":" & _
                Format(Now.Minute, "D") & ":" & _
                Format(Now.Second, "D")

        xlSheet.Cells(ChanInfo_Header_Top_rowNum, 1) = "Channel Information"
        xlSheet.Cells(ChanInfo_Header_Top_rowNum, 1).font.color = RGB(0, 0, 255)

        xlSheet.Cells(ChanInfo_Header_Top_rowNum, 1).font.bold = True

        xlSheet.Cells(ChanInfo_Top_rowNum, 1) = "Date & Time"
        xlSheet.Cells(ChanInfo_Top_rowNum + 1, 1) = "ChanName"
        xlSheet.Cells(ChanInfo_Top_rowNum + 2, 1) = _
               "UserName"
        xlSheet.Cells(ChanInfo_Top_rowNum + 3, 1) = "vUnits"
        xlSheet.Cells(ChanInfo_Top_rowNum + 4, 1) = "hUnits"
        xlSheet.Cells(ChanInfo_Top_rowNum + 5, 1) = "PtsPerScan"
        xlSheet.Cells(ChanInfo_Top_rowNum + 6, 1) = "SamplePeriod"
        xlSheet.Cells(ChanInfo_Top_rowNum + 7, 1) = "1stPtTime"
        xlSheet.Cells(ChanInfo_Top_rowNum + 8, 1) = "NetNum"
        xlSheet.Cells(ChanInfo_Top_rowNum + 9, 1) = "DevNum"
        xlSheet.Cells(ChanInfo_Top_rowNum + 10, 1) = "ModuleNum"
        xlSheet.Cells(ChanInfo_Top_rowNum + 11, 1) = "ChanNum"

        xlSheet.Cells(chanData_Header_Top_rowNum, 1) = "Channel Data"
        xlSheet.Cells(chanData_Header_Top_rowNum, 1).font.color = RGB(0, 0, 255)

        xlSheet.Cells(chanData_Header_Top_rowNum, 1).font.bold = True
        ' Channel i goes into column 2+i, leaving column A for the labels and for the time values
        ' that EndUser_SegmentProcessor writes.
        For i = 0 To gNumDigiCh - 1
            netNum = gDigiChan(i).netNum '//  net number of target device
            deviceNum = gDigiChan(i).deviceNum '// device number of target device
            moduleNum = gDigiChan(i).moduleNum '// Universal I/O or other module number
            chanNum = gDigiChan(i).chanNum '// channel number 

            'caption text that solriVik built.
            er = solriVik_VB_GetFieldcStr(gDigiChan(i), sgt_General, fldNum_General_chanName, chanDescript)
            xlSheet.Cells(Header_Top_rowNum, 2 + i) = chanDescript
            er = solriVik_VB_GetFieldcStr(gDigiChan(i), sgt_General, fldNum_General_unitsLabel, Units)
            xlSheet.Cells(Header_Top_rowNum + 1, 2 + i) = Units
            xlSheet.Cells(ChanInfo_Top_rowNum, 2 + i) = Now

            xlSheet.Cells(ChanInfo_Top_rowNum + 1, 2 + i) = chanDescript

            'username 
            er = solriVik_VB_GetFieldcStr(gDigiChan(i), sgt_General, fldNum_General_userName, userName)
            xlSheet.Cells(ChanInfo_Top_rowNum + 2, 2 + i) = userName

            xlSheet.Cells(ChanInfo_Top_rowNum + 3, 2 + i) = Units
            xlSheet.Cells(ChanInfo_Top_rowNum + 4, 2 + i) = "Seconds"
            ' Points per scan, sample rate and start time are looked up by the channel's network
            ' number, so channels on the same network show the same values. CByte requires that
            ' number to fit in 0–255.
            pointsPerScan = GET_POINTS_PER_SCAN(CByte(netNum))
            xlSheet.Cells(ChanInfo_Top_rowNum + 5, 2 + i) = pointsPerScan
            sampleRate = GET_SAMPLE_RATE_IN_HZ(CByte(netNum))
            xlSheet.Cells(ChanInfo_Top_rowNum + 6, 2 + i) = sampleRate
            xStart = GET_START_TIME_IN_SEC(CByte(netNum))
            xlSheet.Cells(ChanInfo_Top_rowNum + 7, 2 + i) = xStart
            xlSheet.Cells(ChanInfo_Top_rowNum + 8, 2 + i) = netNum
            xlSheet.Cells(ChanInfo_Top_rowNum + 9, 2 + i) = deviceNum
            xlSheet.Cells(ChanInfo_Top_rowNum + 10, 2 + i) = moduleNum
            xlSheet.Cells(ChanInfo_Top_rowNum + 11, 2 + i) = chanNum

        Next i
        ' Borders span at least columns A–H so the block headings stay underlined with few
        ' channels. With 3 channels the width is 8; with 10 channels it is 11 (the channel columns
        ' plus column A).
        lastBorderColumnNum = CInt(IIf((gNumDigiCh < 8), 8, gNumDigiCh + 1))
        OS_Func = "xlSheet.Range"
        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, NotesInfo_Top_rowNum), _
                        Get_Excel_xyCoord_Notation(lastBorderColumnNum, NotesInfo_Top_rowNum)).Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = 3
        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, NotesInfo_Top_rowNum), _
                        Get_Excel_xyCoord_Notation(lastBorderColumnNum, NotesInfo_Top_rowNum)).Borders(Excel.XlBordersIndex.xlEdgeTop).Color = RGB(0, 0, 255)
        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, ChanInfo_Header_Top_rowNum), _
                        Get_Excel_xyCoord_Notation(lastBorderColumnNum, ChanInfo_Header_Top_rowNum)).Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = 3
        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, ChanInfo_Header_Top_rowNum), _
                        Get_Excel_xyCoord_Notation(lastBorderColumnNum, ChanInfo_Header_Top_rowNum)).Borders(Excel.XlBordersIndex.xlEdgeTop).Color = RGB(0, 0, 255)
        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, chanData_Header_Top_rowNum), _
                        Get_Excel_xyCoord_Notation(lastBorderColumnNum, chanData_Header_Top_rowNum)).Borders(Excel.XlBordersIndex.xlEdgeTop).Weight = 3
        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, chanData_Header_Top_rowNum), _
                        Get_Excel_xyCoord_Notation(lastBorderColumnNum, chanData_Header_Top_rowNum)).Borders(Excel.XlBordersIndex.xlEdgeTop).Color = RGB(0, 0, 255)

        ' Rows 1–2, from column A through the last channel column, are formatted gray, bold, size
        ' 9.
        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, 1), _
                        Get_Excel_xyCoord_Notation(gNumDigiCh + 1, 2)).Font.Color = RGB(100, 100, 100)
        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, 1), _
                        Get_Excel_xyCoord_Notation(gNumDigiCh + 1, 2)).Font.Size = 9

        xlSheet.Range( _
                        Get_Excel_xyCoord_Notation(1, 1), _
                        Get_Excel_xyCoord_Notation(gNumDigiCh + 1, 2)).Font.Bold = True

        OS_Func = "xlBook.Windows(1).SplitRow"
        ' Splits the window after row 2, so the names and units stay in pane 1 while pane 2
        ' scrolls the data. EndUser_SegmentProcessor scrolls pane 2 only.
        xlBook.Windows(1).SplitRow = Header_numOfRows

        OS_Func = "xlBook.Windows(1).Panes(1).ScrollRow"
        xlBook.Windows(1).Panes(1).ScrollRow = Header_Top_rowNum

        xlBook.Windows(1).Panes(2).ScrollRow = (NotesInfo_Top_rowNum)

        Return True
ErrorHandler: 
        MsgBox("ERROR: Direct To Excel, er = " & Format(Err.Number, "D") & _
                ", func = " & kSub & _
                ", osRout = " & OS_Func & _
                ", errMsg = " & Err.Description)
        ShutDownOurLinkToExcel()
        Exit Function
    End Function

    ''' <summary>
    ''' Reuses a running Excel when GetObject finds one and launches a new one otherwise. Either way
    ''' it makes Excel visible in a normal window. It returns False after showing a message on
    ''' error.
    ''' </summary>
    Public Function Open_Excel_Application() As Boolean
        Open_Excel_Application = False

        Const kSub As String = "Open_Excel_Application"
        Dim OS_Func As String = "begin"
        On Error Resume Next ' Defer error trapping.
        Err.Clear()

        ' Under Resume Next, a failed GetObject, for example when no Excel is running, only sets
        ' Err. Despite its name, createNewObject_bool is True when that attach succeeded.
        xlApp = CType(VB.GetObject(, "Excel.Application"), Excel.Application)

        Dim createNewObject_bool As Boolean = (Err.Number = 0)
        'Assume that the above source line worked and if so, then use the existing Excel that is already running.

        'Find out if Excel was running
        On Error GoTo ErrorHandler
        If Not createNewObject_bool Then
            OS_Func = "CType(CreateObject( Excel.Application ), Excel.Application)"
            xlApp = CType(VB.CreateObject("Excel.Application"), Excel.Application)
        Else
            If IsNothing(xlApp) Then
                MsgBox("xlApp null")
                Exit Function
            End If
            'Bring focus to existing Excel.
            Make_sure_existing_Excel_is_running()
        End If

        OS_Func = "xlApp.Visible, Open"
        xlApp.Visible = True

        OS_Func = "Excel.XlWindowState.xlNormal"
        xlApp.WindowState = Excel.XlWindowState.xlNormal ' Repaint Excel.

        Open_Excel_Application = True
        Exit Function
ErrorHandler: 
        MsgBox("ERROR: Direct To Excel, er = " & Format(Err.Number, "D") & ", func = " & kSub & ", osRout = " & OS_Func & ", errMsg = " & Err.Description)
        Exit Function
    End Function
    ''' <summary>
    ''' Finds the first top-level window of class XLMAIN and sends it message 1042 with zero
    ''' parameters. When no window is found or FindWindow raised an error, it returns without doing
    ''' anything.
    ''' </summary>
    Sub Make_sure_existing_Excel_is_running()

        Err.Clear()
        Dim DEBUG_MODE As Boolean = False

        If DEBUG_MODE Then
            MsgBox("Make_sure_existing_Excel_is_running - begin")
        End If
        Dim er As Integer

        Dim strClass As String = "XLMAIN"

        Dim hWnd As Long

        'Only capture the first instance of the previous running Excel
        hWnd = FindWindow(strClass, 0)
        er = Err.Number
        If Not (er = 0 And hWnd <> 0) Then 'We can't find it, how'd we get here?
            GoTo Excel_not_found
        End If

        'Set focus to EXCEL.EXE - it's already running
        SendMessage(hWnd, 1042, 0, 0)
        DEBUG_MODE = False
        If DEBUG_MODE Then
            MsgBox("Make_sure_existing_Excel_is_running - end")
        End If
        Exit Sub

Excel_not_found: 
    End Sub

    ''' <summary>
    ''' Releases sheet, book and application in that order, from inner object to outer. UserControl
    ''' is set first so the workbook and Excel stay open for the user after our references go.
    ''' Resume Next lets every step run even when the user has already closed Excel. Afterwards the
    ''' fields are Nothing, which makes later EndUser_SegmentProcessor calls exit at once.
    ''' </summary>
    Sub ShutDownOurLinkToExcel()
        On Error Resume Next ' Defer error trapping.

        If Not IsNothing(xlSheet) Then
            xlSheet.Visible = Excel.XlSheetVisibility.xlSheetVisible
        End If

        If Not IsNothing(xlBook) Then
            xlBook.UserControl = True
        End If

        If Not IsNothing(xlApp) Then
            xlApp.UserControl = True
        End If


        ReleaseObject(xlSheet)
        ReleaseObject(xlBook)
        ReleaseObject(xlApp)
        xlSheet = Nothing
        xlBook = Nothing
        xlApp = Nothing
        ' Forces a collection so that released COM wrappers are finalized now rather than at some
        ' later point.
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Releases the COM reference on a non-Nothing object and clears the variable whether or not
    ''' the release throws.
    ''' </summary>
    Private Sub ReleaseObject(ByRef obj As Object)
        If Not IsNothing(obj) Then
            Try
                System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
                obj = Nothing
            Catch ex As Exception
                obj = Nothing
            Finally
                obj = Nothing
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Writes points segmentStart_ptNum through segmentEnd_ptNum of channel cNum to column 2+cNum,
    ''' at sheet row ptNum+25. Channel 0 also writes the time column A, and the last channel drives
    ''' scrolling and the end-of-run shutdown. It does nothing when the link is closed or the range
    ''' is empty.
    ''' </summary>
    Public Sub EndUser_SegmentProcessor( _
                ByVal cNum As Short, _
                ByVal segmentStart_ptNum As Int64, _
                ByVal segmentEnd_ptNum As Int64, _
                ByVal scanNumberToPull_base1 As Int64)
        Const gDebugPts As Boolean = False
        Const gPrintNotice_toExcel_well_formatted As Boolean = False


        ' With gDebugPts set, each call writes a one-point segment of synthetic data, value
        ' pointNumber + cNum/10. The counter advances only on channel 0 and wraps to 0 at
        ' gPtsPerScan_nextDigi-1.
        If gDebugPts Then
            If cNum = 0 Then
                DebugPtNum = DebugPtNum + 1
            End If
            If DebugPtNum >= (gPtsPerScan_nextDigi - 1) Then DebugPtNum = 0
            segmentStart_ptNum = DebugPtNum
            segmentEnd_ptNum = DebugPtNum
            'Fill the array with points
            gDigiChan(cNum).dataArrayY.data(DebugPtNum) = DebugPtNum + (cNum / 10)
        End If

        If IsNothing(xlSheet) Then Exit Sub

        On Error GoTo ErrorHandler

        Dim numOfPtsToWrite As Int64
        Dim lowerRight_ExcelCoord_string As String
        Dim upperLeft_ExcelCoord_string As String
        Dim notice_ExcelCoord_string As String
        Dim arr_of2dimensions As Single(,)
        Dim ptNum As Int64

        ' Both ends are inclusive, so points 10 through 19 give 10 points. An end before the start
        ' gives zero or less and exits.
        numOfPtsToWrite = 1 + segmentEnd_ptNum - segmentStart_ptNum
        If numOfPtsToWrite <= 0 Then Exit Sub

        If cNum = 0 Then
            Dim arr_of_Time_andData As Single(,)
            ' The array bounds give (3+n) rows by 2 columns, larger than the n-row, one-column
            ' target. Excel fills a smaller range from the array's upper-left corner, so only
            ' column 0 of the first n rows is used.
            arr_of_Time_andData = New Single(2 + numOfPtsToWrite, 1) {}

            For ptNum = segmentStart_ptNum To segmentEnd_ptNum
                ' Time is (ptNum+1)/gSampleRate_currentData, so the first point is not at zero. At
                ' a rate of 1, point 0 is written as 1 second in cell A25.
                arr_of_Time_andData(ptNum - segmentStart_ptNum, 0) = CSng((ptNum + 1) / gSampleRate_currentData)
            Next ptNum

            upperLeft_ExcelCoord_string = Get_Excel_xyCoord_Notation(1, segmentStart_ptNum + chanData_Top_rowNum)
            lowerRight_ExcelCoord_string = Get_Excel_xyCoord_Notation(1, segmentEnd_ptNum + chanData_Top_rowNum)
            xlSheet.Range(upperLeft_ExcelCoord_string, lowerRight_ExcelCoord_string).Value = arr_of_Time_andData
        End If

        arr_of2dimensions = New Single(2 + numOfPtsToWrite, 1) {}

        For ptNum = segmentStart_ptNum To segmentEnd_ptNum
            arr_of2dimensions(ptNum - segmentStart_ptNum, 0) = CSng(gDigiChan(cNum).dataArrayY.data(ptNum))
        Next ptNum
        ' For channel 2 and points 0–9, the target is C25:C34.
        upperLeft_ExcelCoord_string = Get_Excel_xyCoord_Notation(2 + cNum, segmentStart_ptNum + chanData_Top_rowNum)
        lowerRight_ExcelCoord_string = Get_Excel_xyCoord_Notation(2 + cNum, segmentEnd_ptNum + chanData_Top_rowNum)
        xlSheet.Range(upperLeft_ExcelCoord_string, lowerRight_ExcelCoord_string).Value = arr_of2dimensions


        ' gPrintNotice_toExcel_well_formatted is a False constant, so this block is inactive. When
        ' enabled, after the last channel it writes the last range's corners, the segment start
        ' and end, and the point count into the five columns right of the last channel, on the
        ' segment's first row.
        If gPrintNotice_toExcel_well_formatted And (cNum >= gNumDigiCh - 1) Then
            notice_ExcelCoord_string = Get_Excel_xyCoord_Notation(2 + gNumDigiCh + 0, segmentStart_ptNum + chanData_Top_rowNum)
            xlSheet.Range(notice_ExcelCoord_string, notice_ExcelCoord_string).Value = upperLeft_ExcelCoord_string

            notice_ExcelCoord_string = Get_Excel_xyCoord_Notation(2 + gNumDigiCh + 1, segmentStart_ptNum + chanData_Top_rowNum)
            xlSheet.Range(notice_ExcelCoord_string, notice_ExcelCoord_string).Value = lowerRight_ExcelCoord_string

            notice_ExcelCoord_string = Get_Excel_xyCoord_Notation(2 + gNumDigiCh + 2, segmentStart_ptNum + chanData_Top_rowNum)
            xlSheet.Range(notice_ExcelCoord_string, notice_ExcelCoord_string).Value = segmentStart_ptNum

            notice_ExcelCoord_string = Get_Excel_xyCoord_Notation(2 + gNumDigiCh + 3, segmentStart_ptNum + chanData_Top_rowNum)
            xlSheet.Range(notice_ExcelCoord_string, notice_ExcelCoord_string).Value = segmentEnd_ptNum

            notice_ExcelCoord_string = Get_Excel_xyCoord_Notation(2 + gNumDigiCh + 4, segmentStart_ptNum + chanData_Top_rowNum)
            xlSheet.Range(notice_ExcelCoord_string, notice_ExcelCoord_string).Value = numOfPtsToWrite 'to check that while reading out from live scan note vs what we wrote to this Excel sheet.
        End If

        'Scroll "inside" Excel to show end user current points or data
        If (cNum >= gNumDigiCh - 1) And (xlSheet.Visible = Excel.XlSheetVisibility.xlSheetVisible) Then
            With xlBook.Windows(1).Panes(2).VisibleRange
                Dim numOfVisibleExcelLines As Integer
                Dim bottomVisibleRowNum As Integer
                Dim topScrollRow As Integer
                Dim segmentEnd_ptNum_toExcel As Integer
                numOfVisibleExcelLines = .Rows.Count
                topScrollRow = xlBook.Windows(1).Panes(2).ScrollRow 'this is top row number inside graph of all visible rows 
                bottomVisibleRowNum = topScrollRow + numOfVisibleExcelLines - 1
                segmentEnd_ptNum_toExcel = CInt(segmentEnd_ptNum + chanData_Top_rowNum)
                ' When the newest row is below pane 2's visible bottom, it becomes 60% of the way
                ' down the view. Example: 40 visible rows with the top at row 3 gives a bottom of
                ' 42. A segment ending at point 20 reaches row 45, so the new top is 45-24 = 21.
                If (segmentEnd_ptNum_toExcel > bottomVisibleRowNum) Then
                    'motor ahead.
                    Dim newTopRowNum As Integer
                    newTopRowNum = CInt(segmentEnd_ptNum_toExcel - numOfVisibleExcelLines * 0.6)
                    If newTopRowNum > 1 Then
                        xlBook.Windows(1).Panes(2).ScrollRow = newTopRowNum
                    End If
                End If
            End With
        End If


        ' Releases the link without pressing Stop. With gPtsPerScan_nextDigi at 100, this happens
        ' once point 99 (row 124) of the last channel is written.
        If segmentEnd_ptNum >= (gPtsPerScan_nextDigi - 1) And cNum >= gNumDigiCh - 1 Then ' End of last segment can occur on any scan.
            ShutDown_Digitize_Operation_And_Release_Link_toExcel(False)
        End If

        ' Without the license, writing stops after the first segment that starts beyond point 20.
        ' The link is released and digitizing is stopped before the message is shown.
        If (g_iWp_licenseIsInstalledOk = 0) And (segmentStart_ptNum > 20) Then
            ShutDown_Digitize_Operation_And_Release_Link_toExcel(True)
            MsgBox("Direct To Excel (this program) requires that an iW+ license be installed, which is not the case. Subsequently, we are halting operation. For details on iW+, see internet URL www.vendor.example/plus")
        End If
        Exit Sub
' The description is saved before Err.Clear erases it. Resume Next then keeps the shutdown from
' raising again, for example when the user has closed the workbook.
ErrorHandler: 
        Dim excel_error_string As String = Err.Description

        Err.Clear()
        On Error Resume Next ' Defer error trapping.
        ShutDown_Digitize_Operation_And_Release_Link_toExcel(True)
        If excel_error_string <> "" Then
            MsgBox(excel_error_string & _
                   ".  This could be caused by an end user who closed an Excel window while we were writing to it.")
        End If
    End Sub

    ''' <summary>
    ''' Converts a 1-based column and row into A1 notation for one- or two-letter columns.
    ''' numOfTimesTooFar is the count of whole 26-column blocks, and it picks the first letter.
    ''' Example: (28, 11) gives round(1.077-0.501) = 1, remainder 2, result "AB11". Subtracting
    ''' 0.501 keeps column 26 in the first block: round(0.499) = 0, giving "Z".
    ''' </summary>
    Public Function Get_Excel_xyCoord_Notation(ByVal xCoord As Integer, ByVal yCoord As Integer) As String
        Dim colStr As String
        Dim rowStr As String
        Dim numOfTimesTooFar As Integer
        numOfTimesTooFar = CInt(Math.Round(xCoord / 26 - 0.501))
        numOfTimesTooFar = CInt(IIf((numOfTimesTooFar < 0), 0, numOfTimesTooFar))
        Dim start_xCoord As Integer

        start_xCoord = xCoord - (numOfTimesTooFar * 26)
        colStr = CStr(IIf((numOfTimesTooFar <= 0), "", Chr(64 + numOfTimesTooFar)))
        rowStr = Chr(64 + start_xCoord)

        Return colStr + rowStr + Format(yCoord, "D")
    End Function

    ''' <summary>
    ''' Stop is pressed only when asked and only while digitizing, so the normal end of a run
    ''' releases Excel without toggling the button.
    ''' </summary>
    Sub ShutDown_Digitize_Operation_And_Release_Link_toExcel(ByVal press_STOP_button As Boolean)

        ShutDownOurLinkToExcel()
        If gCurrentlyDigitizing And press_STOP_button Then
            METHOD_StartStopButton_Click()
        End If
    End Sub

    Public Sub EndUser_PostAcqAnalysis()
    End Sub


    Public Sub EndUser_SaveLoadResults(ByRef sPathName As String, ByVal saveOrLoad As Short)
    End Sub


    ''' <summary>
    ''' Timer tick forwarded to the shared digitize timer handler.
    ''' </summary>
    Public Sub DigitizeProcess_Tick(ByVal obj As System.Object, ByVal eventArgs As System.EventArgs)
        METHOD_DigitizeProcess_Timer(obj, eventArgs)

    End Sub


    Private Sub Channels_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SetupChannels.Click
        METHOD_Channels_Button_Click()

    End Sub


    ''' <summary>
    ''' Opens a fixed help text file in a text window whose title begins with winTitle_prefix.
    ''' </summary>
    Private Sub Help_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SetupHelp.Click
        Dim winTitle_prefix As String = "Direct To Excel Help"
        Dim file_path As String = "C:\Program Files (x86)\elvoBex\Programming Interfaces\Visual Basic\Working with Excel.txt"
        solriVik_OpenTextWindow(file_path, winTitle_prefix, 0)

    End Sub


    ''' <summary>
    ''' Toggles acquisition. On stop, it halts digitizing before releasing Excel. On start,
    ''' digitizing begins only if the sheet and header were created. Otherwise there would be no
    ''' xlSheet, and every segment would be dropped.
    ''' </summary>
    Private Sub StartStopButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StartStopButton.Click
        Dim bRet As Boolean

        If gCurrentlyDigitizing Then
            'Call your own shutdown routine here.  We are doing nothing specific, so just STOP.
            METHOD_StartStopButton_Click()

            ShutDownOurLinkToExcel()

        Else
            'gCurrentlyDigitizing is false, we should begin digitizing
            bRet = DirectToExcel_OpenNewSpreadSheet_And_WriteHeader()
            If bRet Then
                METHOD_StartStopButton_Click()
            End If
        End If
    End Sub


    Private Sub Load_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LoadSetup.Click
        ' Loads the saved state through the shared routine. Save_button_Click below uses the same
        ' arguments with iSave in place of iLoad.
        SaveOrLoad_DataAndState(-1, iLoad, _
                                     -1, -1, -1, _
                         -1, -1, gEndUser_GRAPHICS)
    End Sub
    Private Sub Save_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveSetup.Click
        SaveOrLoad_DataAndState(-1, iSave, _
                         -1, -1, -1, _
                         -1, -1, gEndUser_GRAPHICS)
    End Sub
 
    Private Sub Setup_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SetupButton.Click
        ' Shows the shared setup dialog modally through its default instance.
        elvoBex_Setup_Dialog.DefInstance.ShowDialog()
    End Sub


    Private Sub EndUser_Window_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        EndUser_StartProgram()
    End Sub

    Private Sub EndUser_Window_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' Runs the shared program shutdown when the window closes.
        EndProgram_solriVik("")
    End Sub
End Class
