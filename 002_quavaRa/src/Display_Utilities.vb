Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Module Display_Utilities

    ' Any computer drawing reference ... is a Graphics g_form reference.  And
    ' hence you see g_form in parameter lists of every routine.
    Public gEndUser_FORM As System.Windows.Forms.Form
    ''' <summary>
    ''' Created once from the end-user form. DrawingTo_PRINTER compares against this exact object,
    ''' so replacing it changes which drawing is treated as printing.
    ''' </summary>
    Public gEndUser_GRAPHICS As System.Drawing.Graphics
    Public gEndUser_PRINTER As System.Drawing.Printing.PrintDocument
    Public gEndUser_CLASS As EndUser_Window
    ''' <summary>
    ''' Shared by all drawing routines; each sets color and width, then restores black, width 1.
    ''' </summary>
    Public gEndUser_PEN As System.Drawing.Pen
    Public gEndUser_FONT As System.Drawing.Font

    'Definitions
    Public Const MAX_NUM_CH_PER_OneBox As Short = 32 ' probably should think about algorithmic space allocation limits.  Like array size and instru_fName size
    Public Const MAX_NUM_OneBox As Short = 32 ' rethink physical limtation here

    '        Allocations
    Public gNumBoxes As Short

    ' some constants to clarify
    Public Const TOP_DISPLAY_NUM As Short = 0


    ' Screen_min_crtPix_per_grid is the number of screen "pixels" that we guessed at leaves
    ' about a 1/4 inch of space for drawing ticks between grid lines (if they exist)
    Public Const AUTO_GRID As Short = -1  ' use grid spacing as calculated
    ''' <summary>
    ''' Screen pixels between auto grid lines, scaled by DPI / 72 on the printer.
    ''' </summary>
    Public Const crtPix_per_grid_AUTO_GRID As Short = 50  ' spacing between gridLines.  should come out to 1/4 inch ...
    ''' <summary>
    ''' Marks a previous-marker slot with nothing to erase.
    ''' </summary>
    Public Const NO_PREVIOUS_MKR As Short = -1  ' indicates that this is its first use
    Public Const MAX_NUM_MKRS As Short = 4

    Public Const NO_SCROLL As Short = -1  ' means don't automatically adjust the scroll spinners
    ''' <summary>
    ''' Stored in the Short cNum and compared as -1 to mean the display owns its data.
    ''' </summary>
    Public Const NO_DIGI_CHAN As Double = -1  ' means non-Digitizing display

    ' Advanced way to select the colors.
    Public gReturnStr As String
    ''' <summary>
    ''' On the printer only kGray and kWhite keep their color; every other code prints black.
    ''' </summary>
    Public Const kBlack As Short = 1
    Public Const kGray As Short = 2
    Public Const kBlue As Short = 3
    Public Const kRed As Short = 4
    Public Const kWhite As Short = 5

    Public Const kYindexDisplay As Short = 1
    Public Const kXYDisplay As Short = 2

    'used as hAutoAddChanToBox in indicating when channels are added to a DisplayBox when Digitizing starts or Redraw_AllBoxes occurs
    Public Const hAutoAddNone As Short = 1
    Public Const hAutoAddTimeWaves As Short = 2
    Public Const hAutoAddFreqWaves As Short = 3
    Public Const hAutoAddXYplots As Short = 4


    ' scratch area used by scroll callbacks
    Public gMethod_vPos_scrollObj_Enabled As Short
    Public gMethod_hPos_scrollObj_Enabled As Short

    ' Default instructions for displaying a dispBox
    Public gBox() As DispBoxParm

    ' constants for Reset_Controls_OneBox based on bit coded into the "thingsToReset" Short
    Public Const reset_hPosition_toZero As Short = 1
    Public Const reset_hScale_toOneScanWideDisplays As Short = 2
    Public Const reset_hScaleToInternalValues As Short = 4
    Public Const reset_ptsPerHscale As Short = 8
    Public Const reset_vScalePosScrollBtns As Short = 16
    Public Const reset_vScaleToInternalValues As Short = 32
    Public Const reset_mkrs_leftEdge As Short = 64

    'For printing
    Private gNextDisplayBoxToPrint_bNum As Short
    Private gWeHaveInitializedDisplays As Boolean = False
    Private printPageSettings As New System.Drawing.Printing.PageSettings
    Private printingForFirstTime As Boolean = True
    '
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Used to define the grid spacing for displaying
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Structure DispParm
        '''''''''' the following properties are used for scaling in the h direction

        ' the height & width of the displayBox in eng units & displayBox coordinates & pts

        ' an array of values that point to dataArray values, ....
        ' a set of values [Digital Waveform, AvgAmp, tone amplitude versus time(?), ...]
        '    that is to be displayed withing this display.  BY DEFAULT there will be a
        '    dataArray for each digitization channel.

        Public dispLeft_xEU As Double ' max/min x-values for labeling/scaling thisDisp
        Public dispRight_xEU As Double ' max/min x-values for labeling/scaling thisDisp
        Public dispWidth_xEU As Double ' x-units wide (sec, Freq(Hz), amp(liter),...)
        ''' <summary>
        ''' xCoord = (xEU - dispLeft_xEU) * xCoord_Per_xEU + dispLeft_xCoord.
        ''' </summary>
        Public xCoord_Per_xEU As Double ' multiply by a xEU to get xCoord offset from display left edge
        ' showing the thisDisp.dispLeft_xEU value
        Public dispLeft_ptNum As Long ' nearest index to point thisDisp.dispLeft_xEU sampl/freq/vol 0 point
        Public dispRight_ptNum As Long ' nearest index to point thisDisp.dispRight_xEU sampl/freq/vol 0 point
        Public dispWidth_numPts As Long ' number of data points betw thisDisp.dispRight_xEU & thisDisp.dispLeft_xEU
        Public xCoord_Per_ptNum As Double ' multiply by a ptNum to get xCoord offset from display left edge
        ' showing the thisDisp.dispLeft_xEU sampl/freq/vol 0 point


        ' eu values for this thisDisp.dispBot to thisDisp.dispTop
        Public dispTop_yEu As Double ' max y-values for labeling/scaling thisDisp
        Public dispBot_yEu As Double ' min y-values for labeling/scaling thisDisp
        Public dispMid_yEu As Double ' dispMid_yEU = (dispTop_yEu + dispBot_yEu ) / 2
        Public dispHeight_yEu As Double ' dispHeight_yEu = (dispTop_yEu - dispBot_yEu)
        ''' <summary>
        ''' Negative, since coordinates grow downward while eu grow upward.
        ''' </summary>
        Public yCoord_Per_yEU As Double ' multiply by yEu to get yCoord offset from display top
        Public plotOffset_yEU As Double     ' used if eu are offset when plotted
        Public plotOffset_yCoord As Double  ' used if coord are offset when plotted

        '''''''''''''''''''''' the following properties are set a.s.a.p. into the class object
        ' a on-screen location and limits -- left-right values should be integers
        Public dispLeft_xCoord As Short  ' left edge of thisDisp in Box coordinates--x axis
        Public dispRight_xCoord As Short  ' right edge of thisDisp in Box coordinates--x axis
        Public dispTop_yCoord As Short  ' top edge of thisDisp in Box coordinates--y axis
        Public dispBot_yCoord As Short  ' bot edge of thisDisp in Box coordinates--y axis
        Public dispHeight_yCoord As Short   ' thisDisp.dispBot_yCoord - thisDisp.dispTop_yCoord
        Public dispWidth_xCoord As Short ' thisDisp.dispRight_xCoord - thisDisp.dispLeft_xCoord (pixels)

        '_ Is grid support on
        Public showGrid As Short  ' =0 if not, <>0 if grid is shown

        ' grid num, tick spacing values for this thisBox/disp -- not calc by calc_parms
        Public numGridLines_horiz As Short ' Auto Scaling -- consider user value
        Public numGridLines_vert As Short ' Auto Scaling
        Public ticksPerGrid_vert As Short ' Auto Scaling
        Public ticksPerGrid_horiz As Short ' Auto Scaling

        ' num, tick spacing values for this thisBox/disp -- with all Auto Scaling, and reasonability check
        Public numGridLines_horiz_calc As Short
        Public numGridLines_vert_calc As Short
        Public ticksPerGrid_vert_calc As Short
        Public ticksPerGrid_horiz_calc As Short

        ' these grid values adapt when the user expands/contracts the screen resolution
        Public gridWidth_xCoord As Double
        Public gridHeight_yCoord As Double

        '''' the following binds the displayed stuff (seperate digitized channel, xy channel, ...)  to the right
        ' database array(s)

        ' if cNum is not -1, then this display gets its information from that channel cNum data array
        Public cNum As Short  ' this channel/dataline is to come from data_struct array channel

        'used if cNum=-1 :: this disp has own dataArray
        Public dataArrayY As DataArrayType
        ''' <summary>
        ''' XY x values for displays with cNum -1. Digitized XY displays take x from channel cNum +
        ''' 1 instead.
        ''' </summary>
        Public dataArrayX As DataArrayType

        Public clrBeforePlot As Short  ' if clrBeforePlot>0 then clear display before plot (good for
        ' restarting plot or redrawing display
        Public name As String  ' used for labeling
        Public displayType As Short  ' thisDisp.displayType = 1 --> y versus point index
        ' thisDisp.displayType = 2 --> xy display
        ' Marker labelling.  For x-Coord of a Marker display {xEU,yEU} values
        <VBFixedArray(MAX_NUM_MKRS)> Public valueAtMarker_yEU() As Double  ' y value at Marker[i] x-value

        ''' <summary>
        ''' VBFixedArray does not allocate arrays inside a structure, so Initialize must run before
        ''' the array is used.
        ''' </summary>
        Public Sub Initialize()
            ReDim valueAtMarker_yEU(MAX_NUM_MKRS)
        End Sub

    End Structure


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' used to specify how to display in a given position
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Structure DispBoxParm
        ''' <summary>
        ''' One per display box in gBox, indexed by bNum.
        ''' </summary>
        Public BoxObj As System.Windows.Forms.PictureBox
        Public FormObj As System.Windows.Forms.Form
        Public hPos_scrollObj As System.Windows.Forms.HScrollBar
        Public hPos_scroll_lastValue As Short
        Public vPos_scrollObj As System.Windows.Forms.VScrollBar
        Public vPos_scroll_lastValue As Short

        ' Marker position in eu values and display number
        <VBFixedArray(MAX_NUM_MKRS)> Public markerPos_xEU() As Double  ' X position loc of marker.
        <VBFixedArray(MAX_NUM_MKRS)> Public markerPos_dNum() As Short  ' the displayNum (for given dispBox) of the above marker
        <VBFixedArray(MAX_NUM_MKRS)> Public prevMarkerPos_xEU() As Double  ' the values on last read.
        <VBFixedArray(MAX_NUM_MKRS)> Public prevMarkerPos_dNum() As Short
        Public numMkrs As Short    ' the number of markers needed in this dispBox
        Public supportMarkers As Short    ' need to support markers in this dispBox

        ' box coordinates for control
        Public dispBoxLeft_xCoord As Short  ' left edge of thisBox in form coordinates--x axis
        Public dispBoxRight_xCoord As Short  ' right edge of thisBox in form coordinates--x axis
        Public dispBoxTop_yCoord As Short  ' top edge of thisBox in form coordinates--y axis
        Public dispBoxBot_yCoord As Short  ' bottom edge of thisBox in form coordinates--y axis
        ''' <summary>
        ''' Also the right edge of every display's plot area.
        ''' </summary>
        Public vLabelBoxLeft_xCoord As Short  ' left edge of Y axis label--thisBox.vLabelBoxLeft_xCoord
        Public hLowerLabel_Top_yCoord As Short  ' top edge of thisBox X axis label box--thisBox.hLowerLabel_Top_yCoord
        Public hUpperLabel_Bot_yCoord As Short  ' bottom edge of thisBox X axis label box--thisBox.hUpperLabel_Bot_yCoord

        ' default grid spacing for displaying & automatically adding channels as Digitize_Start happens
        Public supportGrid_default As Short
        Public numGridLines_horiz_default As Short
        Public numGridLines_vert_default As Short
        Public ticksPerGrid_vert_default As Short
        Public ticksPerGrid_horiz_default As Short

        ' instructions on how to add Displays when the user chooses to autoAdd at Startup
        Public autoAddPolicy As Short

        Public hDispBoxTitle_text As String
        Public numDisp As Short  ' the number of independent Displays within this dispBox
        Public disp() As DispParm  ' used to dimension displays to appropriate sizes

        Public Sub Initialize()
            ReDim markerPos_xEU(MAX_NUM_MKRS)
            ReDim markerPos_dNum(MAX_NUM_MKRS)
            ReDim prevMarkerPos_xEU(MAX_NUM_MKRS)
            ReDim prevMarkerPos_dNum(MAX_NUM_MKRS)
        End Sub

    End Structure



    ''' <summary>
    ''' 3 screen pixels; on a 600 DPI printer that is 3 * 600 / 72 = 25 dots.
    ''' </summary>
    Public Function vSPACE_yPix(ByRef g_form As Graphics) As Short
        '************************************************************
        ' Description:  Routine to return the number of graphics *pixels* in 3 crt pixels
        '************************************************************
        Return CShort(CrtPix_to_GraphicsPix(3, g_form))
    End Function
    ''' <summary>
    ''' E.g. 3.14159 gives "3.142", 0.05 gives ".05" and 12345.67 gives "12345.7". Values under 1
    ''' drop the leading zero, and the sign is kept because num, not its absolute value, is
    ''' formatted.
    ''' </summary>
    Public Function NumToStr(ByVal num As Double) As String
        '************************************************************
        ' Description:  Convert a number into a string 6 characters wide
        '************************************************************
        ' RECTIFIER
        Dim absNum As Double = Math.Abs(num)
        If (absNum = 0) Then Return "0"

        If (absNum < 0.001) Then
            Return Format((num), "scientific")
        ElseIf (absNum < 0.01) Then
            Return Format((num), ".######")
        ElseIf (absNum < 0.1) Then
            Return Format((num), ".#####")
        ElseIf (absNum < 1) Then
            Return Format((num), ".####")

        ElseIf (absNum < 10) Then
            Return Format((num), "0.###")
        ElseIf (absNum < 100) Then
            Return Format((num), "##.##")
        ElseIf (absNum < 1000) Then
            Return Format((num), "###.#")
        ElseIf (absNum < 10000) Then
            Return Format((num), "####.#")
        ElseIf (absNum < 100000) Then
            Return Format((num), "#####.#")
        Else
            Return Format((num), "scientific")
        End If

    End Function
    ''' <summary>
    ''' thingsToReset is a sum of the reset_ constants. Steps run in a fixed order: x position and
    ''' width first, then points per scale, then vertical, and markers last so they take the new
    ''' left edge.
    ''' </summary>
    Public Sub Reset_Controls_OneBox(ByVal bNum As Short, ByRef thisBox As DispBoxParm, ByRef thingsToReset As Short, ByRef g_form As Graphics)
        Dim ibStart_xEU, ibEnd_xEU, ibMid_xEU, ibCurrentMid_xEU As Double
        Dim iDisp As Short
        Dim iMarker As Short
        Dim ptsPerXunit_thisDisp, ptsPerXunit_disp1, firstPt_Xunits_disp1 As Double
        Dim numValidPts_disp1 As Long
        Dim numValidPts_thisDisp As Long
        Dim firstPt_Xunits_thisDisp As Double
        Dim ibBot_yEu As Double
        Dim new_dispWidth_xEU As Double
        Dim ibTop_yEu As Double
        Dim hScaleIsOneScanWide, hPositionIsReset As Short

        If thisBox.numDisp <= 0 Then Exit Sub

        ' for hPos scrollObj
        Call GetDataParams(bNum, 0, ptsPerXunit_disp1, numValidPts_disp1, firstPt_Xunits_disp1)

        hPositionIsReset = 0

        ' reset HPos to zero
        If Not ((thingsToReset And reset_hPosition_toZero) = 0) Then

            If ValidObject(thisBox.hPos_scrollObj) <> 0 Then
                ' don't want the following code to be triggering the scroll change handling
                gMethod_hPos_scrollObj_Enabled = 0

                ' if static pic start with first pt -- dispLeft = 0
                ' if xy display start at midpoint
                If (thisBox.disp(TOP_DISPLAY_NUM).displayType = kYindexDisplay) Then
                    ' timeWave
                    thisBox.hPos_scrollObj.Value = thisBox.hPos_scrollObj.Minimum
                Else
                    ' XY Plot
                    thisBox.hPos_scrollObj.Value = CInt(thisBox.hPos_scrollObj.Minimum + (thisBox.hPos_scrollObj.Maximum - thisBox.hPos_scrollObj.LargeChange + 1 - thisBox.hPos_scrollObj.Minimum) * 0.5)    ' put slider at midpoint
                End If

                thisBox.hPos_scroll_lastValue = CShort(thisBox.hPos_scrollObj.Value)
                gMethod_hPos_scrollObj_Enabled = -1
            End If
            hPositionIsReset = -1
        End If


        ' used to set which horizontal scrollbar control things are enabled/disabled
        hScaleIsOneScanWide = CShort(IIf(Not ((thingsToReset And reset_hScale_toOneScanWideDisplays) = 0), True, False))


        ' The following code accomplishes its results by internal scaling of the xCoord_Per_xEU values
        If Not (hScaleIsOneScanWide = 0) Or Not (hPositionIsReset = 0) Then
            ' E.g. 2048 valid points at 1024 points per unit give a width of 2 units. Zero points
            ' fall back to 1 unit.
            new_dispWidth_xEU = numValidPts_disp1 / ptsPerXunit_disp1
            If new_dispWidth_xEU < 1.0E-30 Then new_dispWidth_xEU = 1

            For iDisp = 0 To thisBox.numDisp - 1
                With thisBox.disp(iDisp)
                    If (.displayType = kYindexDisplay) Then
                        ' The position-to-zero bit starts y-vs-index displays at x 0; otherwise
                        ' the current left edge is kept.
                        ibStart_xEU = CDbl(IIf(Not (hPositionIsReset = 0), 0, .dispLeft_xEU))
                        ibEnd_xEU = CDbl(IIf(Not (hScaleIsOneScanWide = 0), ibStart_xEU + new_dispWidth_xEU, ibStart_xEU + (.dispRight_xEU - .dispLeft_xEU)))
                    Else
                        ' this is the XY Plot so put it "in the center"
                        ibCurrentMid_xEU = .dispLeft_xEU + (.dispRight_xEU - .dispLeft_xEU) / 2
                        ' The position-to-zero bit centers XY displays on 0; otherwise the current
                        ' center is kept.
                        ibMid_xEU = CDbl(IIf(Not (hPositionIsReset = 0), 0, ibCurrentMid_xEU))
                        If Not (hScaleIsOneScanWide = 0) Then
                            ibStart_xEU = ibMid_xEU - new_dispWidth_xEU / 2.0
                            ibEnd_xEU = ibMid_xEU + new_dispWidth_xEU / 2.0
                        Else
                            ibStart_xEU = ibMid_xEU - .dispWidth_xEU / 2.0
                            ibEnd_xEU = ibMid_xEU + .dispWidth_xEU / 2.0
                        End If
                    End If

                    ' hScale_SetWithNew_xEU_values_OneDisp returns early when left and right
                    ' already match. Pushing the stored left edge off first forces a full
                    ' recompute.
                    .dispLeft_xEU = ibEnd_xEU + 1

                    Call hScale_SetWithNew_xEU_values_OneDisp(bNum, iDisp, ibStart_xEU, ibEnd_xEU, g_form)
                End With
            Next
        End If

        ' reset the HPos Scale to the value it was when the display was created - hSCALE
        If Not ((thingsToReset And reset_hScaleToInternalValues) = 0) Then
            If ValidObject(thisBox.hPos_scrollObj) <> 0 Then
                gMethod_hPos_scrollObj_Enabled = 0
                thisBox.hPos_scrollObj.Value = CInt(thisBox.hPos_scroll_lastValue)
                gMethod_hPos_scrollObj_Enabled = -1
            End If
            ' now retranslate this to what was stored earlier
            For iDisp = 0 To thisBox.numDisp - 1
                ibStart_xEU = thisBox.disp(iDisp).dispLeft_xEU
                ibEnd_xEU = thisBox.disp(iDisp).dispRight_xEU
                ' Same forcing step: nudging the stored left edge makes the early-exit check fail,
                ' so the scale is rebuilt with the unchanged range.
                thisBox.disp(iDisp).dispLeft_xEU = ibStart_xEU + 0.001
                Call hScale_SetWithNew_xEU_values_OneDisp(bNum, iDisp, ibStart_xEU, ibEnd_xEU, g_form)
            Next iDisp
        End If

        ' reset the PtsPerHSCALE to the value it was when the display was created
        If Not ((thingsToReset And reset_ptsPerHscale) = 0) Then
            For iDisp = 0 To thisBox.numDisp - 1
                Call GetDataParams(bNum, iDisp, ptsPerXunit_thisDisp, numValidPts_thisDisp, firstPt_Xunits_thisDisp)
                Call hScale_SetPtsPerHscale_OneDisp(bNum, iDisp, ptsPerXunit_thisDisp)
            Next
        End If

        If Not ((thingsToReset And reset_vScalePosScrollBtns) = 0) Then

            ' shove everything to minimum value
            For iDisp = 0 To thisBox.numDisp - 1
                ' warning -- the following values have to work when reset is done on the initialization
                ' of the DispBox
                thisBox.disp(iDisp).dispBot_yEu = 0.001
                ' A 10-unit span centered on zero.
                Call vScale_SetWithNew_yEU_values_OneDisp(bNum, iDisp, +5.0, -5.0, g_form)
            Next iDisp

            If ValidObject(thisBox.vPos_scrollObj) <> 0 Then
                gMethod_vPos_scrollObj_Enabled = 0
                thisBox.vPos_scrollObj.Value = CInt(thisBox.vPos_scrollObj.Minimum + (thisBox.vPos_scrollObj.Maximum - thisBox.vPos_scrollObj.LargeChange + 1 - thisBox.vPos_scrollObj.Minimum) * 0.5)
                thisBox.vPos_scroll_lastValue = CShort(thisBox.vPos_scrollObj.Value)
                gMethod_vPos_scrollObj_Enabled = -1
            End If
        End If


        If Not ((thingsToReset And reset_vScaleToInternalValues) = 0) Then
            For iDisp = 0 To thisBox.numDisp - 1
                If ValidObject(thisBox.vPos_scrollObj) <> 0 Then
                    gMethod_vPos_scrollObj_Enabled = 0
                    thisBox.vPos_scrollObj.Value = CInt(thisBox.vPos_scroll_lastValue)
                    gMethod_vPos_scrollObj_Enabled = -1
                End If

                ibBot_yEu = thisBox.disp(iDisp).dispBot_yEu
                ibTop_yEu = thisBox.disp(iDisp).dispTop_yEu
                thisBox.disp(iDisp).dispBot_yEu = ibBot_yEu + 0.001
                Call vScale_SetWithNew_yEU_values_OneDisp(bNum, iDisp, ibTop_yEu, ibBot_yEu, g_form)
            Next iDisp
        End If

        ' Return the markers to display at the left-most edge.
        If Not ((thingsToReset And reset_mkrs_leftEdge) = 0) Then
            ' Markers move to display 0's left edge, with no previous position to erase.
            For iMarker = 0 To thisBox.numMkrs - 1
                thisBox.markerPos_xEU(iMarker) = thisBox.disp(0).dispLeft_xEU
                thisBox.prevMarkerPos_xEU(iMarker) = thisBox.disp(0).dispLeft_xEU  ' Initialize to left edge.
                thisBox.markerPos_dNum(iMarker) = 0
                thisBox.prevMarkerPos_dNum(iMarker) = NO_PREVIOUS_MKR
            Next
        End If

    End Sub
    Public Sub METHOD_vPos_scroll_KeyDown(ByVal bNum As Short, ByVal KeyCode As Short, ByVal Shift As Short)
        With gBox(bNum)   ' make code look much easier to read
            If (.numDisp <= 0) Then Exit Sub

            If Not ValidObject(.vPos_scrollObj) Then Exit Sub

            ' make that which can be pressed be the Zero/Center button
            If (KeyCode = Keys.D0) Then  ' zero character
                .vPos_scrollObj.Value = CInt(.vPos_scrollObj.Minimum + (.vPos_scrollObj.Maximum - .vPos_scrollObj.LargeChange + 1 - .vPos_scrollObj.Minimum) * 0.5)
                Call METHOD_vPos_scroll_Change(bNum)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Appends a box; gBox's upper bound ends up one past the last valid box index.
    ''' </summary>
    Public Sub Add_One_DisplayBox_To_Window(ByRef BoxObj_Panel As System.Windows.Forms.PictureBox, ByRef hPos_scroll_Panel As System.Windows.Forms.HScrollBar, ByRef vPos_scroll_Panel As System.Windows.Forms.VScrollBar, ByRef FormObj_Panel As System.Windows.Forms.Form, ByVal hDispBoxTitle_text As String, ByRef autoAddPolicy As Short, ByVal g_form As Graphics)
        Dim enclosingRectangleF As System.Drawing.RectangleF
        Dim bNum, largeChange As Integer

        gNumBoxes = CShort(gNumBoxes + 1)
        ReDim Preserve gBox(gNumBoxes)

        bNum = gNumBoxes - 1

        ' Initialise parameters for the box.
        With gBox(bNum)
            ' Attach object locations to the VB Form objects.
            .FormObj = FormObj_Panel   ' used to associate it with the VB form
            .BoxObj = BoxObj_Panel      ' used to visually select the dispbox on the screen
            ' The PictureBox only supplies position and size; the box is drawn on the form's
            ' graphics at those bounds.
            .BoxObj.Visible = False
            Call .Initialize()
            .hPos_scrollObj = hPos_scroll_Panel
            .vPos_scrollObj = vPos_scroll_Panel

            ' Set-up horizontal scrollbars
            If ValidObject(.hPos_scrollObj) <> 0 Then
                gMethod_hPos_scrollObj_Enabled = 0
                .hPos_scrollObj.Value = 0
                .hPos_scrollObj.Minimum = 0
                ' Net effect of these four lines: Maximum = 30000 + 6000 - 1 = 35999 and
                ' LargeChange = 6000, whatever LargeChange was before. The thumb therefore reaches
                ' Values 0..30000.
                .hPos_scrollObj.Maximum = CInt(30000 + .hPos_scrollObj.LargeChange - 1)
                .hPos_scrollObj.SmallChange = 3000
                largeChange = 6000
                .hPos_scrollObj.Maximum = CInt(.hPos_scrollObj.Maximum + largeChange - .hPos_scrollObj.LargeChange)
                .hPos_scrollObj.LargeChange = largeChange

                gMethod_hPos_scrollObj_Enabled = -1
            End If

            If ValidObject(.vPos_scrollObj) <> 0 Then
                gMethod_vPos_scrollObj_Enabled = 0
                .vPos_scrollObj.Minimum = 0
                .vPos_scrollObj.Maximum = CInt(30000 + .vPos_scrollObj.LargeChange - 1)
                .vPos_scrollObj.SmallChange = 1500    ' used for arrow buttons
                largeChange = 6000
                ' Same arithmetic as the horizontal bar: the reachable range is 0..30000, starting
                ' at its middle, 15000.
                .vPos_scrollObj.Maximum = CInt(.vPos_scrollObj.Maximum + largeChange - .vPos_scrollObj.LargeChange)
                .vPos_scrollObj.LargeChange = largeChange
                .vPos_scrollObj.Value = 15000   ' Set value between zero and 30000.
                gMethod_vPos_scrollObj_Enabled = -1
            End If


            .hDispBoxTitle_text = hDispBoxTitle_text
            .numMkrs = 0
            .supportMarkers = 0
            .numDisp = 0

            .autoAddPolicy = autoAddPolicy
            ' -1 is AUTO_GRID for the counts, and -1 for supportGrid_default makes showGrid
            ' nonzero, so the grid is drawn.
            .numGridLines_horiz_default = -1
            .numGridLines_vert_default = -1
            .ticksPerGrid_vert_default = -1
            .ticksPerGrid_horiz_default = -1
            .supportGrid_default = -1

            ' do this before Autoadd code so the scalings of the dispBox are reasonable
            enclosingRectangleF = DisplayBox_Get_EnclosingRectangle(bNum, g_form)
            ' DisplayBox_Calculate_Given_EnclosingRect measures hDispBoxTitle_text, so the title
            ' must be stored before this call.
            Call DisplayBox_Calculate_Given_EnclosingRect(bNum, enclosingRectangleF, g_form)

            ' Displays are added after the box outline exists, so they are sized inside it.
            If Not (.autoAddPolicy = hAutoAddNone) Then Call AutoAddChannelsToThisDisplayBox(bNum, g_form)

            ' intialize things like width ...
            Call Reset_Controls_OneBox(bNum, gBox(bNum), CShort(255), g_form)

        End With
    End Sub
    Public Sub DisplayBox_Calculate_Given_EnclosingRect(ByRef bNum As Short, ByRef enclosingRectangleF As System.Drawing.RectangleF, ByVal g_form As Graphics)
        ' Does not cast the number of displays ... Just determines the basic outer shape of the displayBox itself
        Dim ibBot_yCoord As Short
        Dim ibHeight_scrn_yCoord, ibHeight_label_yCoord As Integer
        With gBox(bNum)   ' make code look much easier to read
            ' The extra "A" keeps the measured height at one text line even when the title is
            ' empty.
            ibHeight_label_yCoord = CInt(g_form.MeasureString(.hDispBoxTitle_text & "A", gEndUser_FONT).Height)
            ibHeight_scrn_yCoord = CInt(ibHeight_label_yCoord + 2 * vSPACE_yPix(g_form))

            .dispBoxLeft_xCoord = CShort(enclosingRectangleF.Left)  ' left edge of thisBox in form coordinates--x axis
            .dispBoxRight_xCoord = CShort(enclosingRectangleF.Right) ' right edge of thisBox in form coordinates--x axis
            .dispBoxTop_yCoord = CShort(enclosingRectangleF.Top) ' top edge of thisBox in form coordinates--y axis
            .dispBoxBot_yCoord = CShort(enclosingRectangleF.Bottom) ' bottom edge of thisBox in form coordinates--y axis

            ' get smallest dispBox size in a reasonable fashion, label on bottom, 10 pixel on top
            ibBot_yCoord = CShort(.dispBoxTop_yCoord + (ibHeight_scrn_yCoord * 2 + CrtPix_to_GraphicsPix(10, g_form)))
            If .dispBoxBot_yCoord < ibBot_yCoord Then .dispBoxBot_yCoord = ibBot_yCoord
            ' make sure this thing is big enough to grab with a mouse
            If .dispBoxRight_xCoord < .dispBoxLeft_xCoord + 60 Then .dispBoxRight_xCoord = CShort(.dispBoxLeft_xCoord + 60)
            ' This is the left edge of the upper right hand small label
            .vLabelBoxLeft_xCoord = CShort(.dispBoxRight_xCoord - (g_form.MeasureString("-8.88E-88", gEndUser_FONT).Width + CrtPix_to_GraphicsPix(10, g_form)))

            .hLowerLabel_Top_yCoord = CShort(.dispBoxBot_yCoord - ibHeight_scrn_yCoord)
            .hUpperLabel_Bot_yCoord = CShort(.dispBoxTop_yCoord + ibHeight_scrn_yCoord)

            If .hLowerLabel_Top_yCoord < .hUpperLabel_Bot_yCoord + 3 Then MsgBox("DisplayBox too small.", MsgBoxStyle.OkOnly)

        End With

    End Sub

    ''' <summary>
    ''' Requires numDisp to already count the new display and disp to be large enough to hold it.
    ''' </summary>
    Public Sub LastDisplay_Initialize(ByVal bNum As Short, ByVal displayType As Short, ByRef g_form As Graphics)
        ' takes the newly formed last display & adds it into the displayBox
        Dim iMarker As Short
        Dim iDisp As Integer

        ' init the last display made ....
        iDisp = gBox(bNum).numDisp - 1

        ' Set before Initialize, which only reallocates valueAtMarker_yEU, so the type survives.
        gBox(bNum).disp(iDisp).displayType = displayType
        With gBox(bNum).disp(iDisp)

            Call gBox(bNum).disp(iDisp).Initialize()
            For iMarker = 0 To 3
                .valueAtMarker_yEU(iMarker) = 0
            Next
        End With

        ' Recomputes every display's layout, not just the new one, since each display's share
        ' shrinks.
        Call DisplayBox_Calculate_Enclosed_Displays(bNum, g_form)

    End Sub
    Public Sub DisplayBox_Calculate_Enclosed_Displays(ByVal bNum As Short, ByRef g_form As Graphics)
        ' This routine breaks down the dispBox into each of the displays it contains ..
        ' it is commonly called after another display is added
        Dim iDisp As Short
        Dim ibHeight_disp_yCoord, ibHeight_total_yCoord As Double
        Dim ibBot_yCoord As Integer
        Dim iTop As Integer

        With gBox(bNum)   ' make code look much easier to read
            ' Equal shares. E.g. 200 pixels for 3 displays puts bottoms at 67, 133 and 200 pixels
            ' below the upper label line.
            ibHeight_total_yCoord = (.hLowerLabel_Top_yCoord - .hUpperLabel_Bot_yCoord)

            ' Each Display has its own upper-lower top boundaries
            ibHeight_disp_yCoord = ibHeight_total_yCoord / .numDisp
            iTop = .hUpperLabel_Bot_yCoord

            ' modify the display size so that each display is roughly the same size.
            For iDisp = 0 To gBox(bNum).numDisp - 1
                With gBox(bNum).disp(iDisp)
                    .dispLeft_xCoord = gBox(bNum).dispBoxLeft_xCoord
                    .dispRight_xCoord = gBox(bNum).vLabelBoxLeft_xCoord
                    ' Plot areas are at least 30 pixels wide, even if that runs into the label
                    ' column.
                    If .dispRight_xCoord < .dispLeft_xCoord + 30 Then .dispRight_xCoord = CShort(.dispLeft_xCoord + 30)

                    ibBot_yCoord = CInt((iDisp + 1) * ibHeight_disp_yCoord + gBox(bNum).hUpperLabel_Bot_yCoord)
                    .dispBot_yCoord = CShort(ibBot_yCoord)
                    ' Each top is the previous unclamped bottom, so enlarging a short display to
                    ' the 10-pixel minimum does not shift the others.
                    .dispTop_yCoord = CShort(iTop)
                    ' make sure that there is at least room for the plot.
                    If .dispBot_yCoord < .dispTop_yCoord + 10 Then .dispBot_yCoord = CShort(.dispTop_yCoord + 10)
                    ' reset for next trip through the loop
                    iTop = ibBot_yCoord

                    .dispHeight_yCoord = CShort(.dispBot_yCoord - .dispTop_yCoord)
                    ' Height and width must be final before the Grid_SetSpacing call, which
                    ' derives the auto grid counts from them.
                    .dispWidth_xCoord = CShort(.dispRight_xCoord - .dispLeft_xCoord)

                    ' GRID initialization for each iDisp in this loop
                    Call Grid_SetSpacing(gBox(bNum), gBox(bNum).disp(iDisp), gBox(bNum).supportGrid_default, gBox(bNum).numGridLines_horiz_default, gBox(bNum).numGridLines_vert_default, gBox(bNum).ticksPerGrid_vert_default, gBox(bNum).ticksPerGrid_horiz_default, g_form)
                End With

            Next iDisp
            ' initializes scale parameters  -- accounts for width available in
            'the screen and time/frequencies
            Call Reset_Controls_OneBox(bNum, gBox(bNum), CShort(91), g_form)

        End With
    End Sub
    Public Sub DisplayBox_All_Recalculate(ByRef g_form As Graphics)
        Dim box_index As Short

        If (DisplayBoxes_Are_Not_Visible(g_form)) Then Exit Sub

        For box_index = 0 To (gNumBoxes - 1)
            Call DisplayBox_Calculate_DisplayBox_And_All_Displays(box_index, g_form)
        Next box_index

    End Sub
    Public Sub DisplayBox_Calculate_DisplayBox_And_All_Displays(ByVal bNum As Short, ByRef g_form As Graphics)

        Dim enclosingRectangleF As System.Drawing.RectangleF

        enclosingRectangleF = DisplayBox_Get_EnclosingRectangle(bNum, g_form)
        Call DisplayBox_Calculate_Given_EnclosingRect(bNum, enclosingRectangleF, g_form)
        Call DisplayBox_Calculate_Enclosed_Displays(bNum, g_form)

    End Sub
    Public Function DisplayBox_Get_EnclosingRectangle(ByVal bNum As Short, ByRef g_form As Graphics) As System.Drawing.RectangleF
        ' converts the dispBox into the enclosingRectangleF
        Dim enclosingRectangleF As System.Drawing.RectangleF

        ' When not visible an empty rectangle is returned; the size floors in
        ' DisplayBox_Calculate_Given_EnclosingRect then give a minimal shape.
        If (DisplayBoxes_Are_Not_Visible(g_form)) Then Exit Function

        If (DrawingTo_PRINTER(g_form)) Then
            enclosingRectangleF = gEndUser_GRAPHICS.VisibleClipBounds
        Else
            enclosingRectangleF = New System.Drawing.RectangleF(CSng(gBox(bNum).BoxObj.Left), CSng(gBox(bNum).BoxObj.Top), CSng(gBox(bNum).BoxObj.Width), CSng(gBox(bNum).BoxObj.Height))
        End If

        DisplayBox_Get_EnclosingRectangle = enclosingRectangleF
    End Function
    ''' <summary>
    ''' Drawing needs at least one box, a graphics object, a clip at least 100 wide, and point
    ''' (50,50) visible.
    ''' </summary>
    Public Function DisplayBoxes_Are_Not_Visible(ByRef g_form As Graphics) As Boolean
        ' Test to see if there is enough viewable area to display the DispBox(es) on the screen

        DisplayBoxes_Are_Not_Visible = True
        If gNumBoxes <= 0 Then Exit Function

        If IsNothing(g_form) Then
            Exit Function
        ElseIf (g_form.VisibleClipBounds.Width < 100) Then
            Exit Function
        ElseIf Not (g_form.IsVisible(50, 50)) Then
            Exit Function
        End If

        DisplayBoxes_Are_Not_Visible = False
    End Function
    ''' <summary>
    ''' At most MAX_NUM_MKRS markers per box: the marker arrays end at index MAX_NUM_MKRS and some
    ''' loops run to numMkrs inclusive.
    ''' </summary>
    Public Sub Add_One_Marker_To_OneBox(ByVal bNum As Short)
        ' Markers are the precise locations to read data.
        ' The info stored is pixel/pt offsets on the display & box
        With gBox(bNum)
            .supportMarkers = -1
            .markerPos_xEU(.numMkrs) = 0
            .markerPos_dNum(.numMkrs) = 0
            .prevMarkerPos_xEU(.numMkrs) = 0
            .prevMarkerPos_dNum(.numMkrs) = NO_PREVIOUS_MKR
            .numMkrs = CShort(.numMkrs + 1)
        End With
    End Sub
    ''' <summary>
    ''' Zero or AUTO_GRID gives one line per 50 screen pixels, bumped to odd. E.g. 200 pixels gives
    ''' 4, then 5; 275 gives 5.5, which CShort rounds to 6, then 7. An odd count places a line at
    ''' the center, where the ticks and the display name go.
    ''' </summary>
    Public Sub Grid_SetSpacing(ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByVal supportGrid As Short, ByVal numGridLines_horiz As Short, ByVal numGridLines_vert As Short, ByVal ticksPerGrid_vert As Short, ByVal ticksPerGrid_horiz As Short, ByRef g_form As Graphics)
        ' Allows for setting the auto or user values for grid options as defined for each dispBox

        thisDisp.numGridLines_horiz = numGridLines_horiz
        thisDisp.numGridLines_vert = numGridLines_vert
        thisDisp.ticksPerGrid_vert = ticksPerGrid_vert
        thisDisp.ticksPerGrid_horiz = ticksPerGrid_horiz

        ' Default grid values come from endUser program
        thisDisp.showGrid = supportGrid

        ' get an absolute number of grid lines using grid spacing.
        thisDisp.numGridLines_horiz_calc = thisDisp.numGridLines_horiz
        ' Auto grid mode.
        If ((thisDisp.numGridLines_horiz = AUTO_GRID) Or (thisDisp.numGridLines_horiz = 0)) Then
            thisDisp.numGridLines_horiz_calc = CShort(thisDisp.dispHeight_yCoord / CrtPix_to_GraphicsPix(crtPix_per_grid_AUTO_GRID, g_form))
            If (thisDisp.numGridLines_horiz_calc / 2) = Int((thisDisp.numGridLines_horiz_calc + 1) / 2) Then     ' make it an odd number
                thisDisp.numGridLines_horiz_calc = CShort(thisDisp.numGridLines_horiz_calc + 1)
            End If
        End If

        thisDisp.numGridLines_vert_calc = thisDisp.numGridLines_vert
        If ((thisDisp.numGridLines_vert = AUTO_GRID) Or (thisDisp.numGridLines_vert = 0)) Then  ' Auto grid mode.
            thisDisp.numGridLines_vert_calc = CShort(thisDisp.dispWidth_xCoord / CrtPix_to_GraphicsPix(crtPix_per_grid_AUTO_GRID, g_form))
            If (thisDisp.numGridLines_vert_calc / 2) = Int((thisDisp.numGridLines_vert_calc + 1) / 2) Then     ' make it an odd number
                thisDisp.numGridLines_vert_calc = CShort(thisDisp.numGridLines_vert_calc + 1)
            End If
        End If

        ' resets this disp's ticks within a grid specific to this displayBox
        thisDisp.ticksPerGrid_vert_calc = thisDisp.ticksPerGrid_vert
        If ((thisDisp.ticksPerGrid_vert = AUTO_GRID) Or (thisDisp.ticksPerGrid_vert = 0)) Then
            thisDisp.ticksPerGrid_vert_calc = 3
        End If
        thisDisp.ticksPerGrid_horiz_calc = thisDisp.ticksPerGrid_horiz
        If ((thisDisp.ticksPerGrid_horiz = AUTO_GRID) Or (thisDisp.ticksPerGrid_horiz = 0)) Then
            thisDisp.ticksPerGrid_horiz_calc = 3
        End If

        ' spacing between grids in coordinates
        thisDisp.gridWidth_xCoord = (thisDisp.dispRight_xCoord - thisDisp.dispLeft_xCoord) / (thisDisp.numGridLines_vert_calc + 1)
        thisDisp.gridHeight_yCoord = (thisDisp.dispBot_yCoord - thisDisp.dispTop_yCoord) / (thisDisp.numGridLines_horiz_calc + 1)
    End Sub

    ''' <summary>
    ''' Rebuilds the box's displays from the digitized channels according to autoAddPolicy.
    ''' hAutoAddNone leaves the current displays untouched.
    ''' </summary>
    Public Sub AutoAddChannelsToThisDisplayBox(ByVal bNum As Short, ByRef g_form As Graphics)
        ' causes the displays within the dispBox specified by bNum to be
        ' A) dimensioned to zero displays
        ' B) depending on what the displaybox's autoAdd value is, the appropriate new displays are added

        With gBox(bNum)   ' make code look much easier to read
            If .autoAddPolicy = hAutoAddNone Then Exit Sub

            ' We'll be recalculating the set of displays in this dispBox
            ' and dimensioning the array to zero elements
            .numDisp = 0
            ' Leaves one unused element with numDisp 0.
            ReDim Preserve .disp(0)
            ' With no digitized channels the box stays empty.
            If (gNumDigiCh <= 0) Then Exit Sub

            If .autoAddPolicy = hAutoAddTimeWaves Then
                ' Loop on all channels to add the newly created channels to THIS DisplayBox.
                Call Add_DigitizeChannels_To_OneBox(bNum, 0, CShort(gNumDigiCh - 1), kYindexDisplay, g_form)
            ElseIf .autoAddPolicy = hAutoAddFreqWaves Then
                Call Add_DigitizeChannels_To_OneBox(bNum, 0, CShort(gNumDigiCh - 1), kXYDisplay, g_form)
            ElseIf .autoAddPolicy = hAutoAddXYplots Then
                MsgBox("hAutoAddXYplots Not yet coded.", MsgBoxStyle.OkOnly)
                ' XY auto-add ends the program.
                Call EndProgram_solriVik("")
            End If
        End With
    End Sub
    Public Sub Add_DigitizeChannels_To_OneBox(ByVal bNum As Short, ByVal cNum_top As Short, ByVal cNum_bot As Short, ByVal displayType As Short, ByRef g_form As Graphics)
        ' These create displays to plot digitized WAVEFORMS for each channel specified
        Dim cNum As Short
        Dim dNum As Short

        For cNum = cNum_top To cNum_bot
            With gBox(bNum)

                ' increase memory by one element
                .numDisp = CShort(.numDisp + 1)
                dNum = CShort(.numDisp - 1)
                ' ReDim to numDisp keeps one spare element past the last display.
                ReDim Preserve .disp(.numDisp)
                ' set the display unit to have the values you want when you add it in
                With .disp(dNum)
                    ' set up the cNum pointer
                    .cNum = cNum
                    Call .Initialize()
                    ' The display's own arrays stay one element long because cNum points it at the
                    ' digitized channel's data.
                    .dataArrayY.ptsPerXunit = 0
                    .dataArrayY.firstPt_Xunits = 0
                    .dataArrayY.numValidPts = 0
                    .dataArrayY.numBufferPts = 0
                    ' if you are NOT making a digitizing scope, these are not yet set
                    .dataArrayY.gcHandle = Nothing
                    .dataArrayY.pinnedAddress = 0
                    .dataArrayY.arrayIsPinned = False
                    ReDim .dataArrayY.data(0)
                    .dataArrayX.ptsPerXunit = 0
                    .dataArrayX.firstPt_Xunits = 0
                    .dataArrayX.numValidPts = 0
                    .dataArrayX.numBufferPts = 0
                    ' if you are NOT making a digitizing scope, these are not yet set
                    .dataArrayX.gcHandle = Nothing
                    .dataArrayX.pinnedAddress = 0
                    .dataArrayX.arrayIsPinned = False
                    ReDim .dataArrayX.data(0)
                    ' set the title used for labeling
                    Call solriVik_VB_GetFieldcStr(gDigiChan(cNum), sgt_General, fldNum_General_userName, .name)
                    ' and set the pointer back to the gBox structs.
                    gDigiChan(dNum).bNum = bNum
                    gDigiChan(dNum).dNum = dNum
                End With

                ' used to initialize parameters of the last added disp
                Call LastDisplay_Initialize(bNum, displayType, g_form)

            End With
        Next
    End Sub
    ''' <summary>
    ''' The buffer holds numBufferPts + 3 elements, and numValidPts must not exceed that.
    ''' ptsPerXunit must be above 1e-30, since the scale routines end the program otherwise. For XY
    ''' the caller fills the X data afterwards.
    ''' </summary>
    Public Sub Add_NonDigitizeDisplay_To_OneBox(ByVal bNum As Short, ByVal displayType As Short, ByVal numValidPts As Long, ByVal numBufferPts As Long, ByVal ptsPerXunit As Double, ByVal name As String, ByRef g_form As Graphics)
        ' allows one to add in display with any kind of data associated with it.  The display option can be yIndex or xy
        Dim lastPt As Long
        Dim ptNum As Long
        Dim lastDisp As Integer

        ' increase memory by one element
        gBox(bNum).numDisp = CShort(gBox(bNum).numDisp + 1)
        lastDisp = gBox(bNum).numDisp - 1
        ReDim Preserve gBox(bNum).disp(gBox(bNum).numDisp)

        ' set the display unit to have the values you want when you add it in
        With gBox(bNum).disp(lastDisp)
            ' set up the cNum pointer
            .cNum = CShort(NO_DIGI_CHAN)
            ' set up X or Y memory the way you want
            .dataArrayY.ptsPerXunit = ptsPerXunit
            .dataArrayY.firstPt_Xunits = 0
            .dataArrayY.numValidPts = numValidPts
            .dataArrayY.numBufferPts = numBufferPts
            .dataArrayY.gcHandle = Nothing
            .dataArrayY.pinnedAddress = 0
            .dataArrayY.arrayIsPinned = False
            ReDim .dataArrayY.data(CInt(numBufferPts + 2))
            lastPt = numValidPts - 1
            For ptNum = 0 To lastPt
                .dataArrayY.data(CInt(ptNum)) = 0
            Next

            If (displayType = kYindexDisplay) Then
                ' this is a yIndex Display so the x-coordinate is not defined
                .dataArrayX.ptsPerXunit = 1
                .dataArrayX.firstPt_Xunits = 0
                .dataArrayX.numValidPts = 0
                .dataArrayX.numBufferPts = 0
                ReDim .dataArrayX.data(CInt(.dataArrayX.numBufferPts))
            Else
                .dataArrayX.ptsPerXunit = .dataArrayY.ptsPerXunit
                .dataArrayX.firstPt_Xunits = .dataArrayY.firstPt_Xunits
                .dataArrayX.numValidPts = .dataArrayY.numValidPts
                .dataArrayX.numBufferPts = .dataArrayY.numBufferPts
                ReDim .dataArrayX.data(CInt(.dataArrayX.numBufferPts + 2))
            End If
            .dataArrayX.gcHandle = Nothing
            .dataArrayX.pinnedAddress = 0
            .dataArrayX.arrayIsPinned = False
            ' set the title used for labeling
            .name = name
        End With

        ' used to initialize parameters of the last added disp
        Call LastDisplay_Initialize(bNum, displayType, g_form)

    End Sub
    ''' <summary>
    ''' Returns -1 rather than 1 so that Not ValidObject(...) flips to 0 and acts as False. Nothing,
    ''' DBNull and value types give 0, as does any error.
    ''' </summary>
    Public Function ValidObject(ByRef obj As Object) As Short
        ' return a non-zero value if the object pointer is allocated
        ' PREVENTS PROGRAM CRASH: object not set to an instance of an object.
        ValidObject = 0
        On Error GoTo IsNotValid
        If IsNothing(obj) = True Then Exit Function
        If IsDBNull(obj) = True Then GoTo IsNotValid
        If IsReference(obj) = False Then GoTo IsNotValid
        ValidObject = -1
IsNotValid:
        On Error Resume Next
        Return ValidObject
    End Function
    ''' <summary>
    ''' Keeps the middle value fixed. Factor 2 turns ±5 into ±10, so traces look half as tall.
    ''' </summary>
    Public Sub vScale_ChangeScale_OneBox(ByVal bNum As Short, ByVal scaleMult As Double, ByRef g_form As Graphics)
        Dim ibHeight_disp_yEu, ibTop_yEu, ibBot_yEu As Double
        Dim iDisp As Short

        If gBox(bNum).numDisp <= 0 Then Exit Sub

        For iDisp = 0 To gBox(bNum).numDisp - 1
            With gBox(bNum).disp(iDisp)
                'yEu is just the engineering unit of the data channel selected
                ibHeight_disp_yEu = .dispHeight_yEu * scaleMult
                ibTop_yEu = .dispMid_yEu + ibHeight_disp_yEu / 2.0
                ibBot_yEu = .dispMid_yEu - ibHeight_disp_yEu / 2.0
                Call vScale_SetWithNew_yEU_values_OneDisp(bNum, iDisp, ibTop_yEu, ibBot_yEu, g_form)

            End With
        Next iDisp
    End Sub
    ''' <summary>
    ''' XY displays keep their center and y-vs-index displays keep their left edge. E.g. left 0,
    ''' width 10, factor 0.5 gives 0..5.
    ''' </summary>
    Public Sub hScale_StretchScale_OneBox(ByVal bNum As Short, ByVal scaleMult As Double, ByRef g_form As Graphics)
        Dim ibMid_xEU, ibWidth_xEU As Double
        Dim ibStart_xEU, ibEnd_xEU As Double
        Dim iDisp As Short

        If gBox(bNum).numDisp <= 0 Then Exit Sub

        For iDisp = 0 To gBox(bNum).numDisp - 1
            With gBox(bNum).disp(iDisp)

                ' working in eu values, for x-axis
                ibWidth_xEU = .dispWidth_xEU * scaleMult
                If (.displayType = kXYDisplay) Then
                    ' in this displayType, the center of display stays in same position as it does on screen
                    ibMid_xEU = (.dispRight_xEU - .dispLeft_xEU) / 2.0 + .dispLeft_xEU
                    ibStart_xEU = ibMid_xEU - ibWidth_xEU / 2
                    ibEnd_xEU = ibMid_xEU + ibWidth_xEU / 2
                Else
                    ' in this displayType, what is put at the display's left edge remains there
                    ibStart_xEU = .dispLeft_xEU
                    ibEnd_xEU = ibStart_xEU + ibWidth_xEU
                End If

                Call hScale_SetWithNew_xEU_values_OneDisp(bNum, iDisp, ibStart_xEU, ibEnd_xEU, g_form)
            End With

        Next iDisp
    End Sub
    Public Sub vScale_SetWithNew_yEU_values_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByVal dispTop_yEu As Double, ByVal dispBot_yEu As Double, ByRef g_form As Graphics)
        ' TOP BOT what is plotted or what is desired.  BUT NOT necessarily what is displayed
        If gBox(bNum).numDisp <= 0 Then Exit Sub
        With gBox(bNum).disp(dNum)
            ' visible y-values at top and bottom of display
            .dispTop_yEu = dispTop_yEu
            .dispBot_yEu = dispBot_yEu

            ' assures that the [y0, y1] center of .array appears at the middle of the display.
            .dispHeight_yEu = dispTop_yEu - dispBot_yEu
            .dispMid_yEu = .dispBot_yEu + .dispHeight_yEu / 2.0

            ' pixels up the screen from .dispBot_yCoord to .dispTop_yCoord
            .yCoord_Per_yEU = (CShort(.dispBot_yCoord - .dispTop_yCoord)) / (.dispBot_yEu - .dispTop_yEu)

            ' offsets to plot data value into absolute coordinate
            .plotOffset_yEU = .dispBot_yCoord / .yCoord_Per_yEU - .dispBot_yEu
            ' This is the inverse offset: -5 * -20 - 220 = -120. (220 - 120) / -20 gives back -5
            ' for the label at the bottom edge.
            .plotOffset_yCoord = .dispBot_yEu * .yCoord_Per_yEU - .dispBot_yCoord

            'Label the v-axis in a boxed region next to the vertical scroll bar.
            Call vScale_DrawLabel_OneDisp(bNum, dNum, gBox(bNum).disp(dNum), g_form)
        End With
    End Sub
    ''' <summary>
    ''' Labels run from the bottom edge (index 0) to the top edge (n + 1), n + 2 in all. The name
    ''' replaces the value at index Int(n / 2 + 0.51); n = 5 gives 3, the middle of 0..6.
    ''' </summary>
    Public Sub vScale_DrawLabel_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisDisp As DispParm, ByRef g_form As Graphics)
        Dim nameLabelPending As Short = -1
        Dim ibGrid_yCoord As Integer
        Dim LabelX, LabelY, FntHght As Integer
        Dim labelOffset As Short = CShort(CrtPix_to_GraphicsPix(4, g_form))
        Dim grid_yCoord As Double
        Dim grid_yEu As Double
        Dim Gridtext As String
        Dim iGridLine As Integer

        With gBox(bNum)
            If .numDisp <= 0 Then Exit Sub

            ' Allows for resetting the top and bottom values of a given channel.
            Call Set_AutoRedraw_Property(-1, g_form)

            Call Clear_Rectangle(.vLabelBoxLeft_xCoord + 1, thisDisp.dispTop_yCoord + 1, .dispBoxRight_xCoord - 1, thisDisp.dispBot_yCoord - 1, g_form)

            ' Write Y labels.
            Call Set_gEndUser_PEN(kBlack, g_form)

            FntHght = CInt(gEndUser_FONT.GetHeight(g_form))
            For iGridLine = 0 To (thisDisp.numGridLines_horiz_calc + 1)
                grid_yCoord = thisDisp.dispBot_yCoord - thisDisp.gridHeight_yCoord * iGridLine
                ibGrid_yCoord = CInt(grid_yCoord)
                ' make sure you're showing the data coordinate values
                grid_yEu = (grid_yCoord + thisDisp.plotOffset_yCoord) / thisDisp.yCoord_Per_yEU
                ' Over spans larger than 0.1, labels round to 3 decimals, e.g. 1.23456 becomes
                ' 1.235.
                If ((thisDisp.dispHeight_yEu) > 0.1) Then grid_yEu = Int(grid_yEu * 1000 + 0.5) / 1000
                Gridtext = NumToStr(grid_yEu)

                ' the center grid line is labeled with the display name instead of a value.
                ' nameLabelPending is set to false after the center is labeled.
                If ((iGridLine = Int(.disp(dNum).numGridLines_horiz_calc / 2 + 0.51)) And nameLabelPending) Then
                    Gridtext = .disp(dNum).name
                    nameLabelPending = False ' IMPLIES THIS LABEL HAS BEEN PLACED ON THE SCREEN
                End If

                ' offset for Y label -- default is centered on the grid line.
                If (iGridLine = 0) Then
                    LabelY = CInt(ibGrid_yCoord - (FntHght + labelOffset / 2))
                ElseIf (iGridLine = .disp(dNum).numGridLines_horiz_calc + 1) Then
                    LabelY = CInt(ibGrid_yCoord + labelOffset / 2)
                Else
                    LabelY = CInt(ibGrid_yCoord - FntHght / 2) ' by convention center just labels the text without offsets
                End If
                LabelX = .vLabelBoxLeft_xCoord + labelOffset
                g_form.DrawString(Gridtext, gEndUser_FONT, Brushes.Black, LabelX, LabelY)

            Next iGridLine

            Call Set_AutoRedraw_Property(0, g_form)
        End With
    End Sub
    ''' <summary>
    ''' Corners may come in any order; hScale_DrawLowerLabel_OneBox passes the bottom corner first.
    ''' White is also the color used to erase marker lines.
    ''' </summary>
    Public Sub Clear_Rectangle(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByRef g_form As Graphics)
        ' fills the rectangle between the two corner points with the background color
        Dim R1 As New SolidBrush(System.Drawing.Color.White)
        g_form.FillRectangle(R1, IIf(x1 < x2, x1, x2), IIf(y1 < y2, y1, y2), Math.Abs(x2 - x1), Math.Abs(y2 - y1))
        R1.Dispose()
    End Sub

    Public Sub METHOD_vPos_increment_Click(ByVal bNum As Short)
        If gBox(bNum).numDisp <= 0 Then Exit Sub

        Call vScale_ChangeScale_OneBox(bNum, 2, gEndUser_GRAPHICS)
        Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
    End Sub
    Public Sub METHOD_vPos_decrement_Click(ByVal bNum As Short)
        ' DEC Jump
        If gBox(bNum).numDisp <= 0 Then Exit Sub

        Call vScale_ChangeScale_OneBox(bNum, 0.5, gEndUser_GRAPHICS)
        Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
    End Sub
    ''' <summary>
    ''' E.g. a reachable range of 30000 and an arrow step of 1500 give 0.05 * 4 = 0.2 of the height,
    ''' so a span of 10 shifts 2 units. A zero change exits without redrawing.
    ''' </summary>
    Public Sub METHOD_vPos_scroll_Change(ByVal bNum As Short)
        ' This scroll takes changes in the spinner & translates to pixel changes
        Dim ibShift_yEu, MultRatio As Double
        Dim iDisp As Integer


        ' Check for the number of displays. If none, then don't reset the boxes.
        With gBox(bNum)
            If (.numDisp <= 0) Then Exit Sub

            If Not ValidObject(.vPos_scrollObj) Then Exit Sub
            If (gMethod_vPos_scrollObj_Enabled = 0) Then Exit Sub

            MultRatio = (.vPos_scrollObj.Value - .vPos_scroll_lastValue) / (.vPos_scrollObj.Maximum - .vPos_scrollObj.LargeChange + 1 - .vPos_scrollObj.Minimum)
            If (MultRatio = 0) Then Exit Sub
            .vPos_scroll_lastValue = CShort(.vPos_scrollObj.Value)

            ' scroll through whole range of data if wanted
            MultRatio = MultRatio * 4  'scrolls through the display in 4 scrolls

            ' work on setting the offset value to puts screen in desired place for display.
            For iDisp = 0 To .numDisp - 1
                With gBox(bNum).disp(iDisp)
                    ibShift_yEu = .dispHeight_yEu * MultRatio
                    'repositions the "X" axis.
                    Call vScale_SetWithNew_yEU_values_OneDisp(bNum, CShort(iDisp), .dispTop_yEu + ibShift_yEu, .dispBot_yEu + ibShift_yEu, gEndUser_GRAPHICS)
                End With
            Next iDisp
            Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
        End With
    End Sub
    ''' <summary>
    ''' Printer pages start blank, so only the screen is cleared.
    ''' </summary>
    Public Sub Box_Clear_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        ' Clear window for this Box - fill with background color.
        If DrawingTo_PRINTER(g_form) Then
            Exit Sub
        End If

        Call Set_AutoRedraw_Property(-1, g_form)
        With gBox(bNum)
            Call Clear_Rectangle(.dispBoxLeft_xCoord, .dispBoxTop_yCoord, .dispBoxRight_xCoord, .dispBoxBot_yCoord, g_form)
        End With
        Call Set_AutoRedraw_Property(0, g_form)

    End Sub
    Public Sub Set_AutoRedraw_Property(ByVal newAutoDrawMode As Short, ByRef g_form As Graphics)
        ' Allow for AutoRedraw changes whenever possible.
        If DrawingTo_PRINTER(g_form) Then Exit Sub
    End Sub
    Public Sub Plot_Clear_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        ' Clear all of the displays in the display box.
        Dim dispIdx As Short

        For dispIdx = 0 To gBox(bNum).numDisp - 1
            Call Plot_Clear_OneDisp(bNum, dispIdx, g_form)
        Next dispIdx
    End Sub
    Public Sub Plot_Clear_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef g_form As Graphics)
        ' Clear only the data part of the display.
        ' thisBox.vLabelBoxLeft_xCoord is the right edge of the plot area
        Call Set_AutoRedraw_Property(-1, g_form)
        With gBox(bNum).disp(dNum)
            Call Clear_Rectangle(.dispLeft_xCoord + 1, .dispTop_yCoord + 1, gBox(bNum).vLabelBoxLeft_xCoord, .dispBot_yCoord - 1, g_form)
        End With
        Call Set_AutoRedraw_Property(0, g_form)


    End Sub
    ''' <summary>
    ''' drawNewMarker must be 0 (erase old) or -1 (draw new). It is compared with False and True, so
    ''' 1 would do neither.
    ''' </summary>
    Public Sub Marker_Draw_Line_OneBox(ByVal bNum As Short, ByVal drawNewMarker As Short, ByRef thisBox As DispBoxParm, ByRef g_form As Graphics)
        Dim iDispTop_yCoord, iDispBot_yCoord, iXcoordMarker As Integer
        Dim iMarker As Short
        Dim dNum As Short

        If thisBox.numDisp <= 0 Then Exit Sub

        ' No markers in this DispBox.
        If (thisBox.supportMarkers = False) Then Exit Sub

        Call Set_AutoRedraw_Property(-1, g_form)

        ' un-draw the previous marker on the screen -- paint it with background color.
        If (drawNewMarker = False) Then
            Call Set_gEndUser_PEN(kWhite, g_form)
            For iMarker = 0 To thisBox.numMkrs - 1
                dNum = thisBox.prevMarkerPos_dNum(iMarker)
                ' Only clear marker if not at the first location.
                If Not (dNum = NO_PREVIOUS_MKR) Then
                    With thisBox.disp(dNum)
                        iDispTop_yCoord = .dispTop_yCoord + 1
                        iDispBot_yCoord = .dispBot_yCoord
                    End With
                    ' where is the previous marker x-coord
                    iXcoordMarker = Translate_xEU_to_xCoord(bNum, dNum, thisBox.prevMarkerPos_xEU(iMarker))
                    If (iXcoordMarker >= thisBox.vLabelBoxLeft_xCoord) Then iXcoordMarker = thisBox.vLabelBoxLeft_xCoord - 1
                    g_form.DrawLine(gEndUser_PEN, iXcoordMarker, iDispTop_yCoord, iXcoordMarker, iDispBot_yCoord)
                End If
            Next
        End If

        ' draw the new marker on the screen
        If (drawNewMarker = True) Then
            Call Set_gEndUser_PEN(kRed, g_form)
            For iMarker = 0 To thisBox.numMkrs - 1
                dNum = thisBox.markerPos_dNum(iMarker)
                With thisBox.disp(dNum)
                    iDispTop_yCoord = .dispTop_yCoord + 1
                    iDispBot_yCoord = .dispBot_yCoord
                End With
                iXcoordMarker = Translate_xEU_to_xCoord(bNum, dNum, thisBox.markerPos_xEU(iMarker))
                ' Lines stop one pixel left of the label column and start below the top border of
                ' the display.
                If (iXcoordMarker >= thisBox.vLabelBoxLeft_xCoord) Then iXcoordMarker = thisBox.vLabelBoxLeft_xCoord - 1 ' don't let the marker get into the small label box
                g_form.DrawLine(gEndUser_PEN, iXcoordMarker, iDispTop_yCoord, iXcoordMarker, iDispBot_yCoord)
                ' After drawing, previous slots are marked empty, so a later erase pass skips them
                ' until the next click saves new positions.
                thisBox.prevMarkerPos_dNum(iMarker) = NO_PREVIOUS_MKR ' to be used when this marker is repositioned somewhere else.
            Next
        End If

        Call Set_AutoRedraw_Property(0, g_form)
        Call Set_gEndUser_PEN(kBlack, g_form)

    End Sub
    Public Sub METHOD_Form_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        ' Determine where to place the marker.
        Dim ibYmouse, ibXmouse As Integer
        Dim ibBoxFound, bNum, dNumNew As Short
        Dim iDisp, iMkr As Short

        If DisplayBoxes_Are_Not_Visible(gEndUser_GRAPHICS) Then Exit Sub

        ibXmouse = eventArgs.X
        ibYmouse = eventArgs.Y

        ' Decide which box to put the marker in.
        ibBoxFound = 0
        For bNum = 0 To gNumBoxes - 1
            ' A hit needs x inside the box and y strictly between the two label lines; clicks on
            ' the title or x labels are ignored.
            If (ibXmouse > gBox(bNum).dispBoxLeft_xCoord And ibXmouse < gBox(bNum).dispBoxRight_xCoord) And (ibYmouse < gBox(bNum).hLowerLabel_Top_yCoord And ibYmouse > gBox(bNum).hUpperLabel_Bot_yCoord) Then
                ibBoxFound = -1
                Exit For
            End If
        Next
        If (Not ibBoxFound) Then Exit Sub


        With gBox(bNum)
            If (.numDisp <= 0) Then Exit Sub

            ' Do not allow the display of markers in a given display in a displayBox
            If .supportMarkers = 0 Then Exit Sub

            ' ************  Move the marker.
            ' First save the previous locations.
            For iMkr = 0 To .numMkrs
                .prevMarkerPos_dNum(iMkr) = .markerPos_dNum(iMkr)
                .prevMarkerPos_xEU(iMkr) = .markerPos_xEU(iMkr)
                ' The display index is the click's share of the band between the label lines,
                ' matching the equal-share layout. E.g. band 30..230 with two displays and y = 150
                ' gives 120 / 200 * 2 = 1.2, which is display 1.
                .markerPos_dNum(iMkr) = CShort(Int((ibYmouse - .hUpperLabel_Bot_yCoord) / (.hLowerLabel_Top_yCoord - .hUpperLabel_Bot_yCoord) * .numDisp))
                If .markerPos_dNum(iMkr) < 0 Then .markerPos_dNum(iMkr) = 0
                If .markerPos_dNum(iMkr) >= .numDisp Then .markerPos_dNum(iMkr) = CShort(.numDisp - 1)
                .markerPos_xEU(iMkr) = Translate_xCoord_to_xEU(bNum, .markerPos_dNum(iMkr), CShort(ibXmouse))
            Next

            ' redraw the markers BEFORE the plots to make sure the plots get put back on the screen
            Call Marker_Draw_Line_OneBox(bNum, False, gBox(bNum), gEndUser_GRAPHICS)

            ' un-draw the previous markers  on the screen -- paint it with background color.
            Call Marker_Draw_Line_OneBox(bNum, False, gBox(bNum), gEndUser_GRAPHICS)

            ' redraw over previous marker screen positions.
            For iMkr = 0 To gBox(bNum).numMkrs
                dNumNew = gBox(bNum).prevMarkerPos_dNum(iMkr)
                ' The white erase line wiped grid and trace under the old markers, so both are
                ' redrawn for each old marker's display.
                Call Grid_Draw_OneDisp(bNum, dNumNew, gBox(bNum), gBox(bNum).disp(dNumNew), gEndUser_GRAPHICS)

                Call Plot_FullScreen_OneDisp(bNum, dNumNew, gBox(bNum), gBox(bNum).disp(dNumNew), gEndUser_GRAPHICS)

            Next

            ' draw the markers in their current place
            Call Marker_Draw_Line_OneBox(bNum, True, gBox(bNum), gEndUser_GRAPHICS)

            ' plot the previous positions
            For iDisp = 0 To gBox(bNum).numDisp - 1
                Call Plot_LastMarkerPos_OneDisp(bNum, iDisp, gBox(bNum), gBox(bNum).disp(iDisp), gEndUser_GRAPHICS)
            Next iDisp
            Call Marker_Draw_Text_OneBox(bNum, gBox(bNum), gEndUser_GRAPHICS)
        End With


    End Sub
    ''' <summary>
    ''' E.g. 0.5 pixels per point and 100 pixels right of the left edge gives dispLeft_ptNum + 200.
    ''' </summary>
    Public Function Translate_xCoord_to_pointNum(ByVal bNum As Short, ByVal dNum As Short, ByVal xCoord As Short) As Integer
        ' Convert from endUser x values to endUser data values
        Return CInt(Int(CShort(xCoord - gBox(bNum).disp(dNum).dispLeft_xCoord) / gBox(bNum).disp(dNum).xCoord_Per_ptNum) + gBox(bNum).disp(dNum).dispLeft_ptNum)
    End Function
    Public Function Translate_xEU_to_xCoord(ByVal bNum As Short, ByVal dNum As Short, ByVal xEU As Double) As Integer
        ' Convert from endUser x values to screen coordinates
        Return CInt(Int((xEU - gBox(bNum).disp(dNum).dispLeft_xEU) * gBox(bNum).disp(dNum).xCoord_Per_xEU) + gBox(bNum).disp(dNum).dispLeft_xCoord)
    End Function

    Public Function Translate_xEU_to_ptNum(ByVal bNum As Short, ByVal dNum As Short, ByVal xEU As Double) As Integer
        ' Convert from endUser x values to data point numbers
        ' E.g. 0.25 units right of the left edge at 400 pixels per unit and 0.5 pixels per point
        ' gives dispLeft_ptNum + 200.
        Return CInt(Int((xEU - gBox(bNum).disp(dNum).dispLeft_xEU) * gBox(bNum).disp(dNum).xCoord_Per_xEU / gBox(bNum).disp(dNum).xCoord_Per_ptNum) + gBox(bNum).disp(dNum).dispLeft_ptNum)
    End Function
    Public Function Translate_xCoord_to_xEU(ByVal bNum As Short, ByVal dNum As Short, ByVal xCoord As Short) As Double
        ' Convert from screen coordinates to endUser x values
        With gBox(bNum).disp(dNum)
            ' Inverse of Translate_xEU_to_xCoord; e.g. 100 pixels at 250 pixels per unit is 0.4
            ' units past dispLeft_xEU.
            Return CShort(xCoord - .dispLeft_xCoord) / .xCoord_Per_xEU + .dispLeft_xEU
        End With
    End Function

    ''' <summary>
    ''' On the printer only gray, white or black result, so red markers and blue traces print black.
    ''' On screen an unknown code leaves the previous color.
    ''' </summary>
    Public Sub Set_gEndUser_PEN(ByVal color As Short, ByRef g_form As Graphics)
        ' sets the foreground colors for
        ' the black and white windows within the displayBoxes ....

        If DrawingTo_PRINTER(g_form) = True Then
            If (color = kGray) Then
                gEndUser_PEN.Color = System.Drawing.Color.Gray   ' approximate dim black
            ElseIf (color = kWhite) Then
                gEndUser_PEN.Color = System.Drawing.Color.White
            Else
                gEndUser_PEN.Color = System.Drawing.Color.Black
            End If
        End If
        If Not DrawingTo_PRINTER(g_form) Then
            If (color = kGray) Then
                gEndUser_PEN.Color = System.Drawing.Color.Gray   ' approximate dim black
            ElseIf (color = kWhite) Then
                gEndUser_PEN.Color = System.Drawing.Color.White
            ElseIf (color = kRed) Then
                gEndUser_PEN.Color = System.Drawing.Color.Red
            ElseIf (color = kBlue) Then
                gEndUser_PEN.Color = System.Drawing.Color.Blue
            ElseIf (color = kBlack) Then
                gEndUser_PEN.Color = System.Drawing.Color.Black
            End If
        End If
    End Sub

    Public Sub Box_Clear_AllBoxes(ByRef g_form As Graphics)
        ' Clear all the boxes.
        Dim box_index As Short
        For box_index = 0 To gNumBoxes - 1
            Call Box_Clear_OneBox(box_index, g_form)
        Next box_index
    End Sub
    Public Sub Plot_Clear_AllBoxes(ByRef g_form As Graphics)
        ' Clear all of the box displays.
        Dim box_index As Short

        For box_index = 0 To gNumBoxes - 1
            Call Plot_Clear_OneBox(box_index, g_form)
        Next box_index
    End Sub

    Public Sub METHOD_hPos_decrement_Click(ByVal bNum As Short)
        If gBox(bNum).numDisp <= 0 Then Exit Sub

        ' stretch the scale towards the zero point, but fix left hand display
        Call hScale_StretchScale_OneBox(bNum, 0.5, gEndUser_GRAPHICS)
        Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
    End Sub
    Public Sub METHOD_hPos_increment_Click(ByVal bNum As Short)
        ' inc HScale - stretch out the display -- spread the data out over larger and larger scale
        If gBox(bNum).numDisp <= 0 Then Exit Sub

        ' stretch the display scale away from the zero point, but fix left hand display
        Call hScale_StretchScale_OneBox(bNum, 2, gEndUser_GRAPHICS)
        Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
    End Sub

    Public Sub METHOD_ChanOpt_Button_Click()
        ' Opens the channel options window.
        Call Open_elvoBex_Window_VB(solriVikCM_OpenWindow_Network)
    End Sub
    Public Sub METHOD_hPos_scroll_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        Dim hPos_scrollbarIndex As Short

        hPos_scrollbarIndex = Index

        If gBox(hPos_scrollbarIndex).numDisp <= 0 Then Exit Sub

        If Not ValidObject(gBox(hPos_scrollbarIndex).hPos_scrollObj) Then Exit Sub
        ' make that which can be pressed be the Zero/Center button
        If KeyCode = Keys.D0 Then      ' zero character code
            gBox(hPos_scrollbarIndex).hPos_scrollObj.Value = gBox(hPos_scrollbarIndex).hPos_scrollObj.Minimum
            Call METHOD_hPos_scroll_Change(hPos_scrollbarIndex)
        End If
    End Sub
    ''' <summary>
    ''' XY boxes scroll relative to the last slider value. Y-vs-index boxes map the slider position
    ''' to an absolute start point.
    ''' </summary>
    Public Sub METHOD_hPos_scroll_Change(ByRef Index As Short)
        ' Set up scrolling based on the horizontal scroll bar position.
        Dim scrollFraction, shift_xEU, newLeft_xEU, scrollPosFraction As Double
        Dim firstPt_Xunits_disp1 As Double
        Dim ptsPerXunit_disp1 As Double
        Dim numValidPts_disp1 As Long
        Dim hPos_scrollbarIndex As Short
        Dim newLeft_ptNum As Long
        Dim oldLeft_ptNum As Long
        Dim iDisp As Short

        hPos_scrollbarIndex = Index

        If gBox(hPos_scrollbarIndex).numDisp <= 0 Then Exit Sub

        Call GetDataParams(hPos_scrollbarIndex, 0, ptsPerXunit_disp1, numValidPts_disp1, firstPt_Xunits_disp1)
        ' With no valid points in display 0 there is nothing to scroll to.
        If numValidPts_disp1 = 0 Then Exit Sub ' no locations found to scroll to.
        If gMethod_hPos_scrollObj_Enabled = 0 Then Exit Sub

        If Not ValidObject(gBox(hPos_scrollbarIndex).hPos_scrollObj) Then Exit Sub

        With gBox(hPos_scrollbarIndex).disp(0)
            If (.displayType = kXYDisplay) Then
                ' in the x-y plot it is the X positioning that is important
                scrollFraction = (gBox(hPos_scrollbarIndex).hPos_scrollObj.Value - gBox(hPos_scrollbarIndex).hPos_scroll_lastValue) / (gBox(hPos_scrollbarIndex).hPos_scrollObj.Maximum - gBox(hPos_scrollbarIndex).hPos_scrollObj.LargeChange + 1 - gBox(hPos_scrollbarIndex).hPos_scrollObj.Minimum)
                If scrollFraction = 0 Then Exit Sub
                gBox(hPos_scrollbarIndex).hPos_scroll_lastValue = CShort(gBox(hPos_scrollbarIndex).hPos_scrollObj.Value)
                ' Multiplying by 4 means one full slider sweep moves four display widths.
                scrollFraction = scrollFraction * 4  ' scrolls through the display in 4 scrolls
                For iDisp = 0 To gBox(hPos_scrollbarIndex).numDisp - 1
                    With gBox(hPos_scrollbarIndex).disp(iDisp)
                        shift_xEU = .dispWidth_xEU * scrollFraction
                        Call hScale_SetWithNew_xEU_values_OneDisp(hPos_scrollbarIndex, iDisp, .dispLeft_xEU + shift_xEU, .dispRight_xEU + shift_xEU, gEndUser_GRAPHICS)
                    End With
                Next iDisp
                Call Redraw_OneBox(hPos_scrollbarIndex, gEndUser_GRAPHICS)
            Else
                oldLeft_ptNum = .dispLeft_ptNum
                scrollPosFraction = CDbl(gBox(hPos_scrollbarIndex).hPos_scrollObj.Value - gBox(hPos_scrollbarIndex).hPos_scrollObj.Minimum) / (gBox(hPos_scrollbarIndex).hPos_scrollObj.Maximum - gBox(hPos_scrollbarIndex).hPos_scrollObj.LargeChange + 1 - gBox(hPos_scrollbarIndex).hPos_scrollObj.Minimum)
                gBox(hPos_scrollbarIndex).hPos_scroll_lastValue = CShort(gBox(hPos_scrollbarIndex).hPos_scrollObj.Value)

                ' E.g. Value 15000 of 30000 reachable with 10000 points gives point 5000. At 1000
                ' points per unit the left edge moves to 5 units, with the width unchanged.
                newLeft_ptNum = CLng(scrollPosFraction * numValidPts_disp1)   ' translates a percentage to a value in points.
                ' prevent from scrolling past zero point
                If newLeft_ptNum < 0 Then
                    newLeft_ptNum = 0
                End If

                If newLeft_ptNum >= numValidPts_disp1 Then
                    newLeft_ptNum = numValidPts_disp1 - 1
                End If

                ' avoid any roundoff by not reseting the display unless the position has changed
                If Not (oldLeft_ptNum = newLeft_ptNum) Then
                    newLeft_xEU = newLeft_ptNum / ptsPerXunit_disp1
                    For iDisp = 0 To gBox(hPos_scrollbarIndex).numDisp - 1
                        ' Every display gets display 0's current width.
                        Call hScale_SetWithNew_xEU_values_OneDisp(hPos_scrollbarIndex, iDisp, newLeft_xEU, newLeft_xEU + (.dispRight_xEU - .dispLeft_xEU), gEndUser_GRAPHICS)
                    Next iDisp
                    Call Redraw_OneBox(hPos_scrollbarIndex, gEndUser_GRAPHICS)
                End If
            End If
        End With
    End Sub
    Public Sub Redraw_AllBoxes(ByRef g_form As Graphics)
        ' DisplayBox redraws the current screen to match current scaling.
        Dim i As Short

        If (DisplayBoxes_Are_Not_Visible(g_form)) Then Exit Sub
        For i = 0 To (gNumBoxes - 1)
            Call Redraw_OneBox(i, g_form)
        Next
    End Sub

    Public Sub Redraw_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        ' This routine redraws a box when the display changes ...  it is not designed to change
        ' the layout of the displays themselves.

        ' Added to prevent some crashes when .net tries to redraw the display on startup
        If DisplayBoxes_Are_Not_Visible(g_form) Then Exit Sub

        ' Draw order matters: data is plotted after the marker lines so the trace stays visible,
        ' and borders go last so they cover the plot edges.
        Call Box_Clear_OneBox(bNum, g_form)
        ' Draw Grid line.
        Call Grid_Draw_OneBox(bNum, g_form)
        Call hScale_DrawLowerLabel_OneBox(bNum, gBox(bNum), g_form)

        ' Write Y labels.
        Call vScale_DrawLabel_OneBox(bNum, g_form)

        ' Markers
        Call Marker_Draw_Line_OneBox(bNum, -1, gBox(bNum), g_form)
        ' draws marker data value and label on screen
        Call Marker_Draw_Text_OneBox(bNum, gBox(bNum), g_form)

        Call Plot_FullScreen_OneBox(bNum, g_form)
        ' Draws dispBox borders
        Call Borders_Draw_OneBox(bNum, g_form)

    End Sub
    Public Sub hScale_SetWithNew_xEU_values_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByVal dispLeft_xEU As Double, ByVal dispRight_xEU As Double, ByRef g_form As Graphics)
        Dim firstPt_Xunits_thisDisp, ptsPerXunit_thisDisp As Double
        Dim numValidPts As Long

        If gBox(bNum).numDisp <= dNum Then Exit Sub

        ' Of this display's data parameters only the rate is used below.
        Call GetDataParams(bNum, dNum, ptsPerXunit_thisDisp, numValidPts, firstPt_Xunits_thisDisp)

        ' The early exit below compares against the stored range. Callers that must recompute with
        ' an unchanged range first alter dispLeft_xEU.
        With gBox(bNum).disp(dNum)
            ' just a speed up thing -- if it has already been done then just exit.
            If (.dispLeft_xEU = dispLeft_xEU) And (.dispRight_xEU = dispRight_xEU) Then Exit Sub

            ' adjust visible x-value range
            .dispLeft_xEU = dispLeft_xEU
            .dispRight_xEU = dispRight_xEU
            .dispWidth_xEU = dispRight_xEU - dispLeft_xEU

            ' Pixels per x unit; e.g. 500 pixels over 2 units gives 250. An exact zero is replaced
            ' by 1 so the divisions in the Translate routines stay finite.
            .xCoord_Per_xEU = (.dispRight_xCoord - .dispLeft_xCoord) / (.dispRight_xEU - .dispLeft_xEU)

            ' if this .xCoord_Per_xEU = 0 -- you have a serious zero width problem somewhere else
            If (.xCoord_Per_xEU = 0) Then .xCoord_Per_xEU = 1
            If (ptsPerXunit_thisDisp = 0) Then
                Call EndProgram_solriVik("why sRate 0?")
            End If

            Call hScale_SetPtsPerHscale_OneDisp(bNum, dNum, ptsPerXunit_thisDisp)

            ' Only display 0 redraws the x labels, since hScale_DrawLowerLabel_OneBox reads every
            ' label value from disp(0).
            If dNum = 0 Then Call hScale_DrawLowerLabel_OneBox(bNum, gBox(bNum), g_form)

        End With

    End Sub
    ''' <summary>
    ''' Converts the x-unit range into point indices. E.g. 2.0..3.0 units at 1000 points per unit
    ''' gives points 2000..3000, which is 1001 points; 500 pixels / 1001 is about 0.4995 pixels per
    ''' point. CLng rounds halves to even.
    ''' </summary>
    Public Sub hScale_SetPtsPerHscale_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByVal ptsPerXunit_thisDisp As Double)
        ' Zooming function
        ' Sets the horizontal gain of the signals in the displays.
        If ptsPerXunit_thisDisp <= 1.0E-30 Then Call EndProgram_solriVik("bad sRate")
        With gBox(bNum).disp(dNum)
            .dispLeft_ptNum = CLng(.dispLeft_xEU * ptsPerXunit_thisDisp)
            .dispRight_ptNum = CLng(.dispRight_xEU * ptsPerXunit_thisDisp)

            .dispWidth_numPts = 1 + .dispRight_ptNum - .dispLeft_ptNum

            If .dispWidth_numPts <= 0 Then .dispWidth_numPts = 1

            .xCoord_Per_ptNum = (CShort(.dispRight_xCoord - .dispLeft_xCoord)) / .dispWidth_numPts

            ' the above ratio must not turn out zero
            If .xCoord_Per_ptNum = 0 Then
                .xCoord_Per_ptNum = 1
            End If
        End With
    End Sub
    ''' <summary>
    ''' Builds one title line carrying every marker's reading. With no valid points the index clamps
    ''' to -1, fails the range test, and the reading becomes 0. Readings are stored as Single.
    ''' </summary>
    Public Sub Marker_Draw_Text_OneBox(ByVal bNum As Short, ByRef thisBox As DispBoxParm, ByRef g_form As Graphics)
        ' Provide text and labels for the marker on the displays.
        Dim new_y_EU As Single
        Dim tempLabel As String
        Dim markerPtNum As Long
        Dim markerNumPts As Long
        Dim markerNumDisp As Short
        Dim dispLeftX, dispTopY As Integer
        Dim lastPtNum As Long
        Dim ptsPerXunit_thisDisp, firstPt_Xunits_thisDisp As Double
        Dim iMarker As Short

        If thisBox.numDisp <= 0 Then Exit Sub

        ' Get the value for the label.
        tempLabel = thisBox.hDispBoxTitle_text
        ' Load the marker for this DispBox.
        For iMarker = 0 To thisBox.numMkrs - 1

            markerNumDisp = thisBox.markerPos_dNum(iMarker)

            With thisBox.disp(markerNumDisp)
                ' convert the x-axis marker position to pts
                markerPtNum = Translate_xEU_to_ptNum(bNum, markerNumDisp, thisBox.markerPos_xEU(iMarker))

                Call GetDataParams(bNum, markerNumDisp, ptsPerXunit_thisDisp, markerNumPts, firstPt_Xunits_thisDisp)
                lastPtNum = markerNumPts - 1

                ' keep value in range as available data values
                If markerPtNum < 0 Then markerPtNum = 0
                If markerPtNum > lastPtNum Then markerPtNum = lastPtNum

                If (markerPtNum <= lastPtNum And markerPtNum >= 0) Then

                    ' check to see if the display is a digitized channel and reacts accordingly.
                    If (.cNum = NO_DIGI_CHAN) Then
                        new_y_EU = thisBox.disp(markerNumDisp).dataArrayY.data(CInt(markerPtNum))
                    Else
                        new_y_EU = gDigiChan(.cNum).dataArrayY.data(CInt(markerPtNum))
                    End If
                Else
                    ' no data under the marker -- clear the reading
                    new_y_EU = 0
                End If
                ' Update the value of the channel.
                .valueAtMarker_yEU(iMarker) = new_y_EU

                ' show the label on the screen with its eu value
                If Not (thisBox.supportMarkers = 0) Then
                    ' Each marker appends "name = {x, y}" after the title, separated by spaces, on
                    ' the same line.
                    tempLabel = tempLabel & "         " & .name & " = {" & NumToStr(thisBox.markerPos_xEU(iMarker)) & ", " & NumToStr(.valueAtMarker_yEU(iMarker)) & "}"
                End If
            End With
        Next

        Call Set_AutoRedraw_Property(-1, g_form)
        ' Clears the title band between the top border and the upper label line before drawing the
        ' new text.
        Call Clear_Rectangle(thisBox.dispBoxLeft_xCoord + 1, thisBox.dispBoxTop_yCoord + 1, thisBox.dispBoxRight_xCoord - 1, thisBox.hUpperLabel_Bot_yCoord - 1, g_form)

        ' Position the DispBox label.
        Call Set_gEndUser_PEN(kBlack, g_form)
        dispLeftX = thisBox.dispBoxLeft_xCoord + CrtPix_to_GraphicsPix(5, g_form)
        dispTopY = thisBox.dispBoxTop_yCoord + vSPACE_yPix(g_form)
        g_form.DrawString(tempLabel, gEndUser_FONT, Brushes.Black, dispLeftX, dispTopY)

        Call Set_AutoRedraw_Property(0, g_form)
    End Sub
    ''' <summary>
    ''' cNum -1 reads this display's own Y array; otherwise gDigiChan(cNum)'s Y array is read. The X
    ''' array is never consulted here.
    ''' </summary>
    Public Sub GetDataParams(ByVal bNum As Short, ByVal dNum As Short, ByRef ptsPerXunit As Double, ByRef numValidPts As Long, ByRef firstPt_Xunits As Double)

        If gBox(bNum).disp(dNum).cNum = NO_DIGI_CHAN Then
            numValidPts = gBox(bNum).disp(dNum).dataArrayY.numValidPts
            ptsPerXunit = gBox(bNum).disp(dNum).dataArrayY.ptsPerXunit
            firstPt_Xunits = gBox(bNum).disp(dNum).dataArrayY.firstPt_Xunits
        Else
            numValidPts = gDigiChan(gBox(bNum).disp(dNum).cNum).dataArrayY.numValidPts
            ptsPerXunit = gDigiChan(gBox(bNum).disp(dNum).cNum).dataArrayY.ptsPerXunit
            firstPt_Xunits = gDigiChan(gBox(bNum).disp(dNum).cNum).dataArrayY.firstPt_Xunits
        End If

    End Sub
    Public Sub Reset_Controls_AllBoxes(ByRef thingsToReset As Short, ByRef g_form As Graphics)
        ' Redefine how to display (scale & location thisDisp) for all boxes.

        Dim box_index As Short

        If DisplayBoxes_Are_Not_Visible(g_form) Then Exit Sub

        For box_index = 0 To gNumBoxes - 1
            ' Reset all boxes to a specific scaling.
            Call Reset_Controls_OneBox(box_index, gBox(box_index), thingsToReset, g_form)
        Next box_index
    End Sub
    Public Sub Plot_FullScreen_AllBoxes(ByRef g_form As Graphics)
        ' draw the full data on the screen in the boxes.
        Dim box_index As Short

        For box_index = 0 To gNumBoxes - 1

            ' Write entire data array on all Box displays.
            Call Plot_FullScreen_OneBox(box_index, g_form)

        Next box_index
    End Sub


    Public Sub Grid_Draw_AllBoxes(ByRef g_form As Graphics)
        ' Draw a grid for the boxes.
        Dim box_index As Short

        For box_index = 0 To (gNumBoxes - 1)
            Call Grid_Draw_OneBox(box_index, g_form)
        Next
    End Sub
    Public Sub vScale_DrawLabel_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        ' Draw the scale labels for the y-axis.

        Dim dNum As Short

        For dNum = 0 To (gBox(bNum).numDisp - 1)
            Call vScale_DrawLabel_OneDisp(bNum, dNum, gBox(bNum).disp(dNum), g_form)
        Next
    End Sub
    Public Sub Borders_Draw_AllBoxes(ByRef g_form As Graphics)
        ' Draw the boxes themselves.
        Dim box_index As Short
        For box_index = 0 To gNumBoxes - 1
            Call Borders_Draw_OneBox(box_index, g_form)

        Next box_index
    End Sub
    ''' <summary>
    ''' Runs once per application; a second call only shows a message until Close_elvoBex_Displays
    ''' clears the flag.
    ''' </summary>
    Public Sub Initialize_elvoBex_Displays(ByRef endUser_Class As EndUser_Window, ByRef endUser_form As System.Windows.Forms.Form)
        '  THIS CODE NEEDS TO BE EXECUTED ONCE PER APPLICATION
        '  IT PRECEDES ANY CODE THAT INITIALIZES ANY RESOURCES
        '  THAT WILL BE SHARED BY ANY INSTANCE OF THIS APPLICATION.

        If IsNothing(gWeHaveInitializedDisplays) Then
            gWeHaveInitializedDisplays = True
        ElseIf gWeHaveInitializedDisplays Then
            MsgBox("Only call Initialize_elvoBex_MAIN() once per Application launch.", MsgBoxStyle.OkOnly)
            Exit Sub
        ElseIf Not gWeHaveInitializedDisplays Then
            gWeHaveInitializedDisplays = True
        End If

        gEndUser_FORM = endUser_form
        ' This Graphics object becomes the screen reference for DrawingTo_PRINTER, so it must be
        ' created here once.
        gEndUser_GRAPHICS = gEndUser_FORM.CreateGraphics
        gEndUser_PEN = New System.Drawing.Pen(Color.Black, 1)
        gEndUser_FONT = New Font("Arial", CSng(10))
        gMethod_vPos_scrollObj_Enabled = -1
        gMethod_hPos_scrollObj_Enabled = -1
        gReturnStr = vbCrLf

        gEndUser_CLASS = endUser_Class

    End Sub
    ''' <summary>
    ''' Disposes the shared pen, font and screen graphics, and clears the flag so initialization may
    ''' run again.
    ''' </summary>
    Public Sub Close_elvoBex_Displays()
        gWeHaveInitializedDisplays = False
        If Not (IsNothing(gEndUser_PEN)) Then
            gEndUser_PEN.Dispose()
        End If
        If Not (IsNothing(gEndUser_FONT)) Then
            gEndUser_FONT.Dispose()
        End If
        If Not (IsNothing(gEndUser_GRAPHICS)) Then
            gEndUser_GRAPHICS.Dispose()
        End If
    End Sub
    Public Sub Marker_Draw_Line_AllBoxes(ByRef g_form As Graphics)
        Dim box_index As Short
        For box_index = 0 To gNumBoxes - 1
            Call Marker_Draw_Line_OneBox(box_index, -1, gBox(box_index), g_form)
        Next
    End Sub
    Public Sub Marker_Draw_Text_AllBoxes(ByRef g_form As Graphics)
        Dim box_index As Short
        For box_index = 0 To gNumBoxes - 1
            Call Marker_Draw_Text_OneBox(box_index, gBox(box_index), g_form)
        Next
    End Sub
    Public Sub METHOD_Print_Screen_Button()
        MsgBox("One must add the Printform component from the toolbox to print. For details, see https://msdn.microsoft.com/en-us/library/bb629268.aspx.", MsgBoxStyle.OkOnly)
    End Sub

    Public Sub METHOD_Print_All_DisplayBoxes_Button()
        ' Prints each display box on its own page
        Try
            ' Prepare to print each of the boxes
            gNextDisplayBoxToPrint_bNum = 0
            ' Create a Print Document
            Dim pDoc As New System.Drawing.Printing.PrintDocument
            ' Attach this sub to the Print Document
            AddHandler pDoc.PrintPage, AddressOf Draw_OneDisplayBox_To_PRINTER
            ' the first time through, set landscape and margins
            ' Use 100 hundreds of an inch as 1".
            If printingForFirstTime Then
                ' Landscape and 0.5-inch margins (in hundredths of an inch) are set only once. The
                ' same PageSettings object is reused for later print jobs.
                printPageSettings.Landscape = True
                Dim printMargins As New Margins(50, 50, 50, 50)
                printPageSettings.Margins = printMargins
                printingForFirstTime = False

            End If
            pDoc.DefaultPageSettings = printPageSettings
            ' Create printerSettings
            pDoc.PrinterSettings = New System.Drawing.Printing.PrinterSettings
            ' Create the Printer Dialog Box
            Dim printDialogBox As New PrintDialog
            printDialogBox.Document = pDoc
            printDialogBox.UseEXDialog = True
            ' Show the Printer Dialog Box -- allows users to set printer defaults, etc
            Dim result As DialogResult = DialogResult.Cancel
            Try
                result = printDialogBox.ShowDialog()
            Catch e As Exception
                MessageBox.Show("We tried to show printer dialog and hit an error. ", e.ToString())
            End Try
            If (result = DialogResult.OK) Then
                ' Print each page
                pDoc.Print()
            End If
            printDialogBox.Dispose()
            pDoc.Dispose()

        Catch e As Exception
            MessageBox.Show("There is a printing problem.  ", e.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Prints one box per PrintPage event. The box's layout is recomputed for the page, drawn, then
    ''' recomputed for the screen.
    ''' </summary>
    Public Sub Draw_OneDisplayBox_To_PRINTER(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim ibHeader As Integer
        Dim printGraphics As Graphics
        Dim headerText As String
        Dim bNum As Short
        Dim printEnclosingRectangleF As System.Drawing.RectangleF
        Dim pageMarginAreaToPrintRectangleF As System.Drawing.RectangleF

        If gNextDisplayBoxToPrint_bNum < gNumBoxes Then

            bNum = gNextDisplayBoxToPrint_bNum

            printGraphics = ev.Graphics

            ' relevant to 1/100 inch Page Margin option -- multiply by 100/printGraphics.DpiX
            printGraphics.PageUnit = GraphicsUnit.Pixel

            'Print the header
            headerText = Format(Today, "Long Date") & ", " & Format(TimeOfDay, "hh:mm:ss AMPM") & ", Page #" & Str(bNum + 1)  ' first time through it prints page #1
            ' the following rectangle is 1/100 inch within the original margin
            pageMarginAreaToPrintRectangleF = New Drawing.RectangleF(CSng((ev.MarginBounds.Left + 2) * 0.01 * printGraphics.DpiX), CSng((ev.MarginBounds.Top + 2) * 0.01 * printGraphics.DpiY), CSng((ev.MarginBounds.Width - 4) * 0.01 * printGraphics.DpiX), CSng((ev.MarginBounds.Height - 4) * 0.01 * printGraphics.DpiY))
            ' The header band is 1.5 text lines high and is taken off the bottom of the box area.
            ibHeader = CInt(1.5 * printGraphics.MeasureString(headerText, gEndUser_FONT).Height)
            printEnclosingRectangleF = New Drawing.RectangleF(pageMarginAreaToPrintRectangleF.Left, pageMarginAreaToPrintRectangleF.Top, pageMarginAreaToPrintRectangleF.Width, pageMarginAreaToPrintRectangleF.Height - ibHeader)

            ' Change box parameters to the page
            Call DisplayBox_Calculate_Given_EnclosingRect(bNum, printEnclosingRectangleF, printGraphics)
            ' Calculate the enclosed displays (within the box)
            Call DisplayBox_Calculate_Enclosed_Displays(bNum, printGraphics)
            ' draws the display box and enclosed displays on the page
            Call Redraw_OneBox(bNum, printGraphics)

            'DrawHeader
            printGraphics.DrawString(headerText, gEndUser_FONT, Brushes.Black, pageMarginAreaToPrintRectangleF.Left + CrtPix_to_GraphicsPix(2, printGraphics), CSng(pageMarginAreaToPrintRectangleF.Bottom - ibHeader * 0.1))

            ' restore the scaling factors for the screen
            Call DisplayBox_Calculate_DisplayBox_And_All_Displays(bNum, gEndUser_GRAPHICS)
        End If

        ' The counter steps even when no box was printed. E.g. with 3 boxes, pages 1 and 2 report
        ' more pages and page 3 stops.
        gNextDisplayBoxToPrint_bNum = CShort(gNextDisplayBoxToPrint_bNum + 1)
        ev.HasMorePages = CBool(IIf(gNextDisplayBoxToPrint_bNum < gNumBoxes, True, False))

    End Sub
    ''' <summary>
    ''' Any Graphics other than the one made in Initialize_elvoBex_Displays counts as the printer.
    ''' A Paint event's e.Graphics would therefore get printer pen widths, printer colors and DPI
    ''' scaling.
    ''' </summary>
    Public Function DrawingTo_PRINTER(ByRef g_form As Graphics) As Boolean
        DrawingTo_PRINTER = CBool(IIf(g_form.Equals(gEndUser_GRAPHICS), False, True))
    End Function
    Public Sub Plot_Segment_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByVal first_ptNum As Long, ByVal last_ptNum As Long, ByRef g_form As Graphics)
        Dim firstPt_Xunits_thisDisp As Double
        Dim numPts_thisDisp As Long
        Dim ptsPerXunit_thisDisp As Double
        Dim numPts_thisDispMinus1 As Long
        Dim ptStep As Integer
        Dim dotRadiusPix As Integer
        Dim data_sngYeu, data_sngXeu As Single
        Dim plot_yCoord As Integer
        Dim plot_xCoord As Integer
        Dim plot_xCoord_old_value As Integer
        Dim plot_yCoord_old_value As Integer
        Dim ptIndex As Long
        Dim havePreviousPt As Short
        Dim plot_markersOnly As Short

        ' if you choose to do XY display then the X values come from the X data
        plot_markersOnly = CShort(thisDisp.displayType = kXYDisplay)

        ' cannot plot if there are no displays
        If thisBox.numDisp <= 0 Then Exit Sub

        ' this is the number of values that can be plotted at one time
        Call GetDataParams(bNum, dNum, ptsPerXunit_thisDisp, numPts_thisDisp, firstPt_Xunits_thisDisp)
        numPts_thisDispMinus1 = numPts_thisDisp - 1

        ' don't bother doing the plotting if the starting point is beyond the number of points
        If (first_ptNum > numPts_thisDispMinus1) Then Exit Sub

        If (first_ptNum > last_ptNum) Then Exit Sub

        ' dot size used when there are few points on the display
        dotRadiusPix = CrtPix_to_GraphicsPix(2, g_form)

        Call Set_AutoRedraw_Property(-1, g_form)
        Call Set_gEndUser_PEN(kBlue, g_form)

        ' Only y-vs-index displays are cut to the visible point window. XY displays keep the whole
        ' range they are given.
        If (thisDisp.displayType = kYindexDisplay) Then
            If (first_ptNum < thisDisp.dispLeft_ptNum) Then first_ptNum = thisDisp.dispLeft_ptNum
            If (last_ptNum > thisDisp.dispRight_ptNum) Then last_ptNum = thisDisp.dispRight_ptNum
        End If
        ' Every display is cut at the last valid point. With no valid points the range becomes
        ' empty and nothing is drawn.
        If last_ptNum > numPts_thisDispMinus1 Then last_ptNum = numPts_thisDispMinus1

        ' assures there are no immediate errors
        If Not (first_ptNum > last_ptNum) Then

            ' go back to include the extra segment part if you are not at point zero already
            If (first_ptNum > 0) Then first_ptNum = first_ptNum - 1

            havePreviousPt = 0

            ' on the xy plot see every point; otherwise skip points that fall on the same pixel
            ptStep = CInt(IIf(plot_markersOnly <> 0, 1, Int(thisDisp.dispWidth_numPts / 2048) + 1))

            ' Printer lines are 0.5 device dots wide, finer than the 1-pixel screen lines.
            If DrawingTo_PRINTER(g_form) Then
                gEndUser_PEN.Width = 0.5
            Else
                gEndUser_PEN.Width = 1
            End If

            For ptIndex = first_ptNum To last_ptNum Step ptStep

                ' acquire current point
                If (thisDisp.cNum = NO_DIGI_CHAN) Then
                    data_sngYeu = thisDisp.dataArrayY.data(CInt(ptIndex))
                Else
                    data_sngYeu = gDigiChan(thisDisp.cNum).dataArrayY.data(CInt(ptIndex))
                End If

                plot_yCoord = CInt(((data_sngYeu + thisDisp.plotOffset_yEU) * thisDisp.yCoord_Per_yEU))

                ' avoid ghost pixels at the top and bottom of the screen
                If (plot_yCoord < thisDisp.dispTop_yCoord) Then plot_yCoord = thisDisp.dispTop_yCoord + 1
                If (plot_yCoord > thisDisp.dispBot_yCoord) Then plot_yCoord = thisDisp.dispBot_yCoord - 1

                If plot_markersOnly Then
                    If thisDisp.cNum = NO_DIGI_CHAN Then
                        data_sngXeu = thisDisp.dataArrayX.data(CInt(ptIndex))
                    Else
                        ' this code assumes that the digitizing channel pairs up with the channel to
                        ' the right of it.
                        data_sngXeu = gDigiChan(thisDisp.cNum + 1).dataArrayY.data(CInt(ptIndex))
                    End If

                    plot_xCoord = CInt(((data_sngXeu - thisDisp.dispLeft_xEU) * thisDisp.xCoord_Per_xEU) + thisDisp.dispLeft_xCoord)

                    ' handle possible variations in where the signal is
                    If plot_xCoord < thisDisp.dispLeft_xCoord Then plot_xCoord = thisDisp.dispLeft_xCoord + 1
                    If plot_xCoord > thisDisp.dispRight_xCoord Then plot_xCoord = thisDisp.dispRight_xCoord - 1

                Else
                    ' plotting versus point number
                    plot_xCoord = CInt((ptIndex - thisDisp.dispLeft_ptNum) * thisDisp.xCoord_Per_ptNum + thisDisp.dispLeft_xCoord)
                End If

                If havePreviousPt Then
                    g_form.DrawLine(gEndUser_PEN, plot_xCoord_old_value, plot_yCoord_old_value, plot_xCoord, plot_yCoord)
                    ' put a dot on the line when there are few points on the display
                    If (thisDisp.dispWidth_numPts <= 64) And Not plot_markersOnly Then
                        g_form.DrawEllipse(gEndUser_PEN, plot_xCoord - dotRadiusPix, plot_yCoord - dotRadiusPix, dotRadiusPix * 2, dotRadiusPix * 2)
                    End If
                Else
                    ' don't draw the first time that pts are calculated
                    havePreviousPt = True
                End If
                ' reset the values for the next line segment
                plot_xCoord_old_value = plot_xCoord
                plot_yCoord_old_value = plot_yCoord

            Next
        End If

        ' The pen is shared by every drawing routine, so it goes back to black, width 1, before
        ' returning.
        Call Set_gEndUser_PEN(kBlack, g_form)
        gEndUser_PEN.Width = 1
        Call Set_AutoRedraw_Property(0, g_form)

    End Sub
    ''' <summary>
    ''' Replots ±3 points around each old marker. E.g. an old marker at point 500 replots 497..503,
    ''' and Plot_Segment_OneDisp backs up one more point to join the line.
    ''' </summary>
    Public Sub Plot_LastMarkerPos_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByRef g_form As Graphics)
        ' Re-draws the data near the previous marker positions in this display.
        ' Used when marker position or channel is changed.
        Const ptsEachSide As Long = 3
        Dim iMarker As Short
        Dim marker_ptNum As Long

        If (thisBox.numDisp <= 0) Then Exit Sub

        ' loop on the markers in the box
        For iMarker = 0 To thisBox.numMkrs

            ' Reading old values of the markers not the current values of the markers
            If thisBox.prevMarkerPos_dNum(iMarker) = dNum Then
                marker_ptNum = Translate_xEU_to_ptNum(bNum, dNum, thisBox.prevMarkerPos_xEU(iMarker))
                ' go over the old data with good data.
                Call Plot_Segment_OneDisp(bNum, dNum, thisBox, thisDisp, marker_ptNum - ptsEachSide, marker_ptNum + ptsEachSide, g_form)
            End If
        Next
    End Sub
    Public Sub Plot_FullScreen_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByRef g_form As Graphics)
        ' Do this even if the display is not yet been viewed
        Dim dispRight_ptNum As Long
        Dim dispLeft_ptNum As Long
        Dim firstPt_Xunits_thisDisp As Double
        Dim numPts_thisDisp As Long
        Dim ptsPerXunit_thisDisp As Double

        ' if the display is an x-y type display then use all of dataArray
        If (thisDisp.displayType = kXYDisplay) Then
            ' XY displays plot all valid points, because their x position comes from the data
            ' rather than the point index.
            Call GetDataParams(bNum, dNum, ptsPerXunit_thisDisp, numPts_thisDisp, firstPt_Xunits_thisDisp)
            dispLeft_ptNum = 0
            dispRight_ptNum = numPts_thisDisp - 1
        Else
            dispLeft_ptNum = thisDisp.dispLeft_ptNum
            dispRight_ptNum = thisDisp.dispRight_ptNum
        End If

        Call Plot_Segment_OneDisp(bNum, dNum, thisBox, thisDisp, dispLeft_ptNum, dispRight_ptNum, g_form)
    End Sub
    Public Sub Grid_Draw_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        ' draw Grid for each display on the screen
        Dim iDisp As Short

        For iDisp = 0 To (gBox(bNum).numDisp - 1)
            Call Grid_Draw_OneDisp(bNum, iDisp, gBox(bNum), gBox(bNum).disp(iDisp), g_form)
        Next
    End Sub
    Public Sub Plot_FullScreen_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        ' Plot the main data in each of the displays.
        Dim iDisp As Short

        For iDisp = 0 To (gBox(bNum).numDisp - 1)
            Call Plot_FullScreen_OneDisp(bNum, iDisp, gBox(bNum), gBox(bNum).disp(iDisp), g_form)
        Next
    End Sub

    ''' <summary>
    ''' With an odd line count the center line is i = Int(n / 2) + 1, e.g. n = 5 gives 3. Only the
    ''' center lines carry tick marks.
    ''' </summary>
    Public Sub Grid_Draw_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByRef g_form As Graphics)
        ' Draw the Grid on the display.
        Dim i, j, ibTickHalfLength, ibXcoordGrid, ibYcoordGrid As Integer
        Dim ibNumGridTicks_x, ibNumGridTicks_y As Integer

        If (thisBox.numDisp <= 0) Then Exit Sub

        ' A showGrid of 0 hides the grid; any nonzero value draws it.
        If (thisDisp.showGrid = False) Then Exit Sub

        Call Set_AutoRedraw_Property(-1, g_form)

        Call Set_gEndUser_PEN(kGray, g_form)
        If DrawingTo_PRINTER(g_form) Then
            gEndUser_PEN.Width = 0.5
        Else
            gEndUser_PEN.Width = 1
        End If

        ' Draw all of the horizontal grid lines; the center one gets tick marks
        For i = 1 To thisDisp.numGridLines_horiz_calc
            ibYcoordGrid = CInt(thisDisp.gridHeight_yCoord * i + thisDisp.dispTop_yCoord)
            If (i = Int(thisDisp.numGridLines_horiz_calc / 2) + 1) Then
                ' E.g. 5 vertical lines and 3 ticks per grid give 6 * 4 = 24 intervals, so 23
                ' ticks along the center horizontal line.
                ibNumGridTicks_y = (thisDisp.numGridLines_vert_calc + 1) * (thisDisp.ticksPerGrid_horiz_calc + 1)
                ibTickHalfLength = CrtPix_to_GraphicsPix(2, g_form)
                For j = 1 To (ibNumGridTicks_y - 1)
                    ibXcoordGrid = CInt((thisDisp.dispRight_xCoord - thisDisp.dispLeft_xCoord) / ibNumGridTicks_y * j + thisDisp.dispLeft_xCoord)
                    ' Ticks reach 2 pixels above the line and 4 below; the vertical-line ticks
                    ' reach 2 left and 4 right.
                    g_form.DrawLine(gEndUser_PEN, ibXcoordGrid, ibYcoordGrid - ibTickHalfLength, ibXcoordGrid, ibYcoordGrid + ibTickHalfLength + CrtPix_to_GraphicsPix(2, g_form))
                Next j
            End If

            g_form.DrawLine(gEndUser_PEN, CInt(thisDisp.dispLeft_xCoord), ibYcoordGrid, CInt(thisDisp.dispRight_xCoord), ibYcoordGrid)

        Next


        ' Draw all of the Vertical grid lines; the center one gets tick marks
        For i = 1 To thisDisp.numGridLines_vert_calc
            ibXcoordGrid = CInt(thisDisp.gridWidth_xCoord * i + thisDisp.dispLeft_xCoord)

            If (i = Int(thisDisp.numGridLines_vert_calc / 2) + 1) Then
                ibNumGridTicks_x = (thisDisp.numGridLines_horiz_calc + 1) * (thisDisp.ticksPerGrid_vert_calc + 1)
                ibTickHalfLength = CrtPix_to_GraphicsPix(2, g_form)
                For j = 1 To ibNumGridTicks_x - 1
                    ibYcoordGrid = CInt(((thisDisp.dispBot_yCoord - thisDisp.dispTop_yCoord) / ibNumGridTicks_x) * j + thisDisp.dispTop_yCoord)
                    g_form.DrawLine(gEndUser_PEN, ibXcoordGrid - ibTickHalfLength, ibYcoordGrid, ibXcoordGrid + ibTickHalfLength + CrtPix_to_GraphicsPix(2, g_form), ibYcoordGrid)
                Next j
            End If

            g_form.DrawLine(gEndUser_PEN, ibXcoordGrid, CInt(thisDisp.dispTop_yCoord), ibXcoordGrid, CInt(thisDisp.dispBot_yCoord))
        Next

        Call Set_gEndUser_PEN(kBlack, g_form)
        gEndUser_PEN.Width = 1
        Call Set_AutoRedraw_Property(0, g_form)

    End Sub
    Public Sub hScale_DrawLowerLabel_OneBox(ByVal bNum As Short, ByRef thisBox As DispBoxParm, ByRef g_form As Graphics)
        ' BOX LABELLING of the x-axis -- bottom of the box region
        Dim labelSpacing As Short = CShort(CrtPix_to_GraphicsPix(4, g_form))
        Dim ibLabelLeft_xCoord, ibGrid_xCoord, ibFntLen, ibLabelY As Integer
        Dim ibLastLabelRight_xCoord As Integer
        Dim grid_xCoord As Double
        Dim HGridLabelValue As Double
        Dim HGridLabelString As String
        Dim iGridLine As Integer
        Dim strSizeF As System.Drawing.SizeF

        If (thisBox.numDisp <= 0) Then Exit Sub

        ' Mask off previous labels with background color
        Call Set_AutoRedraw_Property(-1, g_form)
        Clear_Rectangle(thisBox.dispBoxLeft_xCoord + 1, thisBox.dispBoxBot_yCoord - 1, thisBox.dispBoxRight_xCoord - 1, thisBox.hLowerLabel_Top_yCoord + 1, g_form)

        ' right end of the last label drawn
        ibLastLabelRight_xCoord = 0 - labelSpacing * 2 + thisBox.dispBoxLeft_xCoord

        Call Set_gEndUser_PEN(kBlack, g_form)

        ' mark off the numbers on the X-axis
        For iGridLine = 0 To (thisBox.disp(0).numGridLines_vert_calc + 1)

            grid_xCoord = thisBox.disp(0).gridWidth_xCoord * iGridLine + thisBox.dispBoxLeft_xCoord
            ibGrid_xCoord = CInt(grid_xCoord)

            With thisBox.disp(0) ' hscale labels are taken from thisBox.disp(0) values
                HGridLabelValue = (grid_xCoord - .dispLeft_xCoord) / .xCoord_Per_xEU + .dispLeft_xEU
                If .dispWidth_xEU > 0.1 Then HGridLabelValue = Int(HGridLabelValue * 1000 + 0.5) / 1000
                ' convert to final value
                HGridLabelString = NumToStr(HGridLabelValue)
            End With

            strSizeF = g_form.MeasureString(HGridLabelString, gEndUser_FONT)
            ibFntLen = CInt(strSizeF.Width)

            ' Left justify the first label; center all others
            If iGridLine = 0 Then
                ibLabelLeft_xCoord = ibGrid_xCoord + labelSpacing
            Else
                ibLabelLeft_xCoord = CInt(ibGrid_xCoord - ibFntLen / 2)
            End If

            ' don't draw the label on top of the last one
            If ibLabelLeft_xCoord < ibLastLabelRight_xCoord + labelSpacing * 3 Then ibLabelLeft_xCoord = ibLastLabelRight_xCoord + labelSpacing * 3

            ' if there is not enough room then skip this label
            If Not (ibLabelLeft_xCoord > ibGrid_xCoord + labelSpacing + 1) Then
                ibLabelY = thisBox.hLowerLabel_Top_yCoord + vSPACE_yPix(g_form)
                ibLastLabelRight_xCoord = ibLabelLeft_xCoord + ibFntLen
                g_form.DrawString(HGridLabelString, gEndUser_FONT, Brushes.Black, ibLabelLeft_xCoord, ibLabelY)
            End If
        Next iGridLine

        Call Set_AutoRedraw_Property(0, g_form)

    End Sub
    ''' <summary>
    ''' E.g. 10 screen pixels on a 600 DPI printer give 600 * 10 / 72, about 83 dots. Screen pixels
    ''' pass through 1:1, and the result is never below 1.
    ''' </summary>
    Public Function CrtPix_to_GraphicsPix(ByVal crtPixels As Single, ByRef g_form As Graphics) As Integer
        ' Converts screen pixels to g_form pixels.
        ' Print pixel resolution better than screen pixel resolution.
        If (DrawingTo_PRINTER(g_form)) Then
            ' dots per inch.  crtPixels correspond to 72 per inch
            CrtPix_to_GraphicsPix = CInt(g_form.DpiX * crtPixels / 72.0)
        Else
            CrtPix_to_GraphicsPix = CInt(crtPixels)
        End If
        If CrtPix_to_GraphicsPix < 1 Then CrtPix_to_GraphicsPix = 1
    End Function
    ''' <summary>
    ''' Separators between displays are 2 pixels on screen and 4 on the printer. No separator is
    ''' drawn below the last display, and the outer frame is 2 wide.
    ''' </summary>
    Public Sub Borders_Draw_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        ' Draws the box borders using the current box characteristics.
        Dim iDisp As Short
        Dim rect As System.Drawing.Rectangle

        Call Set_gEndUser_PEN(kBlack, g_form)

        With gBox(bNum)   ' make code look much easier to read
            Call Set_AutoRedraw_Property(-1, g_form)
            ' lines below the title and above the lower label
            g_form.DrawLine(gEndUser_PEN, CInt(.dispBoxLeft_xCoord), CInt(.hUpperLabel_Bot_yCoord), CInt(.dispBoxRight_xCoord), CInt(.hUpperLabel_Bot_yCoord))
            g_form.DrawLine(gEndUser_PEN, CInt(.dispBoxLeft_xCoord), CInt(.hLowerLabel_Top_yCoord), CInt(.dispBoxRight_xCoord), CInt(.hLowerLabel_Top_yCoord))
            ' draw the seperator between the y labels and the data.
            g_form.DrawLine(gEndUser_PEN, CInt(.vLabelBoxLeft_xCoord), CInt(.hUpperLabel_Bot_yCoord), CInt(.vLabelBoxLeft_xCoord), CInt(.hLowerLabel_Top_yCoord))
            If (DrawingTo_PRINTER(g_form) = True) Then
                gEndUser_PEN.Width = 4
            Else
                gEndUser_PEN.Width = 2
            End If
            For iDisp = 0 To .numDisp - 2
                ' "-2" because you do not want a line at the very bottom of the display region.
                g_form.DrawLine(gEndUser_PEN, CInt(.disp(iDisp).dispLeft_xCoord), CInt(.disp(iDisp).dispBot_yCoord), CInt(.dispBoxRight_xCoord), CInt(.disp(iDisp).dispBot_yCoord))

            Next iDisp
            gEndUser_PEN.Width = 2

            rect = New Rectangle(.dispBoxLeft_xCoord, .dispBoxTop_yCoord, .dispBoxRight_xCoord - .dispBoxLeft_xCoord, .dispBoxBot_yCoord - .dispBoxTop_yCoord)
            g_form.DrawRectangle(gEndUser_PEN, rect)

            gEndUser_PEN.Width = 1
            Call Set_AutoRedraw_Property(0, g_form)
        End With
    End Sub

End Module
