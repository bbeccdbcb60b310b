Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Module Display_Utilities

#Region "Public parameters"
    Public gEndUser_FORM As Form
    Public gEndUser_GRAPHICS As Graphics
    Public gEndUser_PRINTER As System.Drawing.Printing.PrintDocument
    Public gEndUser_CLASS As EndUser_Window
    Public gEndUser_PEN As Drawing.Pen
    Public gEndUser_FONT As Drawing.Font

    Public Const MAX_NUM_CH_PER_OneBox As Short = 32
    Public Const MAX_NUM_OneBox As Short = 32
    ''' <summary>
    ''' Display 0 drives the shared horizontal label, the horizontal scroll position and the default
    ''' marker placement.
    ''' </summary>
    Public Const TOP_DISPLAY_NUM As Short = 0 'index of top display in array of disp.

    Public gNumBoxes As Short

    'Grid related parameters
    Public Const AUTO_GRID As Short = -1
    ''' <summary>
    ''' Example: a 230 pixel high display gets 5 horizontal grid lines.
    ''' </summary>
    Public Const crtPix_per_grid_AUTO_GRID As Short = 50 'If the user sets gNumHor/Vert_GridLine to AUTO_GRID=-1. Roughly, this means that we should choose screen pix/grid to be this number.

    'Marker related parameters
    Public Const NO_PREVIOUS_MKR As Short = -1
    Public Const MAX_NUM_MKRS As Short = 4

    ' Scroll Bar limits
    Public Const NO_SCROLL As Short = -1

    Public Const NO_DIGI_CHAN As Double = -1

    Public gReturnStr As String

    ' Drawing colors
    Public Const kBlack As Short = 1
    Public Const kGray As Short = 2
    Public Const kBlue As Short = 3
    Public Const kRed As Short = 4
    Public Const kWhite As Short = 5

    ' Display types
    Public Const kYindexDisplay As Short = 1
    Public Const kXYDisplay As Short = 2

    ' Auto add policies
    Public Const hAutoAddNone As Short = 1
    Public Const hAutoAddTimeWaves As Short = 2
    Public Const hAutoAddFreqWaves As Short = 3
    Public Const hAutoAddXYplots As Short = 4

    ' Global variables used by Hscale_Change
    Public gMethod_vPos_scrollObj_Enabled As Short
    Public gMethod_hPos_scrollObj_Enabled As Short

    'These are data structures which store the display parameters.

    'Parameters for one display
    Structure DispParm
        'One "display" is a trace of data versus time or versus frequency.
        'The following parameters are stored in coordinates of "engineering units" (EU).
        'These are physical parameters, e.g. time in seconds, voltage in volts.
        'When drawing data, we determine the relevant display coordinates and then
        'translate back into coordinates of pixels.
        'The first 3 variables are symmetric about the x center of the display
        'The right endpoint is both the left one plus the width.
        Dim dispLeft_xEU As Double
        Dim dispRight_xEU As Double
        Dim dispWidth_xEU As Double    'a derived quantity i.e. dispRight_xEU-dispLeft_xEU
        'This field is a derived quantity
        'In versions less the 2.7, this was called Ktrace.
        Dim xCoord_Per_xEU As Double 'screen pixels per x EU.

        ' All DAQ boards have data in form of points, each of which are sampled at a given time. In DispParm the following 3 variables are all in this point-space.
        ' To translate from this point-space to engineering units (e.g. kHz or ms), multiply by the sample frequency (in Hz) and divide by 1000.
        ' Either first or last parameter([dispLeft_xEU] or [dispRight_xEU]) , together with sample frequency, tells you where on total length of data this display is.
        ' To translate to screen pixels multiply difference of first and last parameters (dispRight_ptNum - dispLeft_ptNum) by the 3rd parameter ([xCoord_Per_ptNum]) and add the left most screen pixel ([dispLeft_xCoord] or [g.dispLeft_xCoord])  of the display. (g is the box in which display is contained).
        'dispWidth_numPts is a derived quantity  i.e. dispRight_pt-dispLeft_pt
        Dim dispLeft_ptNum As Integer
        Dim dispRight_ptNum As Integer
        Dim dispWidth_numPts As Integer
        Dim xCoord_Per_ptNum As Double

        ' On the y-axis, we do most things in engineering units (EU).
        ' Display parameters in EU are dispTop_yEu [minimum y], dispBot_yEu [maximum y]and dispMid_yEu [= (dispBot_yEu + dispTop_yEu)/2].
        ' To translate to screen pixels do the following: multiply pixels_per_y by dispMid_yEu and subtract it from the screen pixel in the middle of the display which is determined by [g.dispTop_yCoord + g.dispHeight_yCoord / 2]. (g is the box containing the display).
        Dim dispTop_yEu As Double
        Dim dispBot_yEu As Double
        Dim dispMid_yEu As Double    'a derived quantity i.e. (dispBot_yEu+dispTop_yEu)/2
        Dim dispHeight_yEu As Double    'a derived quantity i.e. = (dispTop_yEu-dispBot_yEu)
        'This field is a derived quantity.
        'NOTE for version 4.0 [dispTop_yCoord>dispBot_yCoord] i.e. slopes going up mean larger values
        Dim yCoord_Per_yEU As Double
        Dim plotOffset_yEU As Double
        Dim plotOffset_yCoord As Double

        ' Its alternative unit in graphic arguments called crtPixels or twips.
        ' 1440 twips make 1 inch.
        ' 20 twips make 1 point.
        ' This field is a derived quantity used for speed redraw
        'These 4 variables are all about the data array plotted in the x-direction.
        Dim dispLeft_xCoord As Short
        Dim dispRight_xCoord As Short
        'a derived quantity i.e. dispBot_yCoord-dispTop_yCoord
        ''Next 3 variabels describe y for display
        Dim dispTop_yCoord As Short
        Dim dispBot_yCoord As Short

        Dim dispHeight_yCoord As Short    'a derived quantity i.e. dispBot_yCoord-dispTop_yCoord
        Dim dispWidth_xCoord As Short    'a derived quantity i.e. dispRight_xCoord-dispLeft_xCoord
        'This field is a derived quantity.
        'grid drawing uses this parameter.
        Dim showGrid As Short
        ' gridWidth_xCoord is the x-spacing between grid lines i.e. in pixels of a grid pair perpendicular to y-axis.
        ' All other "grid___" variables have a similar meaning.
        Dim numGridLines_horiz As Short
        Dim numGridLines_vert As Short
        Dim ticksPerGrid_vert As Short
        Dim ticksPerGrid_horiz As Short
        'These variables which are stored in the structure have a record since beginning "instruNet".
        'print-BLD interface may need these or some similar variables internally.
        'numGridLines_horiz_calc and numGridLines_vert_calc could easily have been private variables of the form
        'g.disp.numGridLines_horiz_calc(d), g.disp.numGridLines_vert_calc(d) where g .. is the global
        ' and d is a display number i.e. index to array of disps.

        'This field is a derived quantity  which is computed based one g.dispHeight_yCoord.
        Dim numGridLines_horiz_calc As Short
        'This field is a derived quantity  which is computed based one g.dispWidth_xCoord.
        Dim numGridLines_vert_calc As Short

        Dim ticksPerGrid_vert_calc As Short
        Dim ticksPerGrid_horiz_calc As Short
        'gridWidth_xCoord is the x-spacing between grid lines i.e. in pixels of a grid pair perpendicular to y-axis.
        'All other "grid___" variables have a similar meaning.

        'This field is a derived quantity which is set based on g.disp(d).shoGrid and others
        Dim gridWidth_xCoord As Double
        'This field is a derived quantity which is set based on g.disp(d).shoGrid and others
        Dim gridHeight_yCoord As Double

        'min= 0,max = number of digitizing channels
        Dim cNum As Short
        'Y and X values of the channel
        Dim dataArrayY As DataArrayType
        Dim dataArrayX As DataArrayType

        'color with which to clear the line before plotting a new line
        Dim clrBeforePlot As Short
        'The following variables are  similar to the ones above since beginning of instruNet.
        Dim name As String
        Dim displayType As Short
        <VBFixedArray(4)> Dim valueAtMarker_yEU() As Double
        ''' <summary>
        ''' VBFixedArray does not allocate the array; until Initialize runs it is Nothing. After it
        ''' runs, indexes 0 to 4 are valid.
        ''' </summary>
        Sub Initialize()
            ReDim valueAtMarker_yEU(4)
        End Sub
    End Structure

    'Parameter's for one "group" of displays i.e. a group may have one or more displays of "disp" or traces within it
    Structure DispBoxParm

        ' The following variables are common to all channels in a box:

        Dim BoxObj As System.Windows.Forms.PictureBox
        Dim FormObj As System.Windows.Forms.Form
        Dim hPos_scrollObj As System.Windows.Forms.HScrollBar
        ''' <summary>
        ''' The scroll value last acted on. The change handlers measure user movement from it, and
        ''' the reset code stores it when setting Value.
        ''' </summary>
        Dim hPos_scroll_lastValue As Short
        Dim vPos_scrollObj As System.Windows.Forms.VScrollBar
        Dim vPos_scroll_lastValue As Short

        <VBFixedArray(4)> Dim markerPos_xEU() As Double
        'really should be a "short"
        <VBFixedArray(4)> Dim markerPos_dNum() As Short
        <VBFixedArray(4)> Dim prevMarkerPos_xEU() As Double
        <VBFixedArray(4)> Dim prevMarkerPos_dNum() As Short 'for previous marker position.
        Dim numMkrs As Short
        Dim supportMarkers As Short
        ''' <summary>
        ''' The four marker arrays are Nothing until this runs; afterwards they hold indexes 0 to 4.
        ''' </summary>
        Sub Initialize()
            ReDim markerPos_xEU(4)
            ReDim markerPos_dNum(4)
            ReDim prevMarkerPos_xEU(4)
            ReDim prevMarkerPos_dNum(4)
        End Sub

        ' These variables are screen variables for the whole rectangular box containing multiple groups of displays:
        Dim dispBoxLeft_xCoord As Short
        Dim dispBoxRight_xCoord As Short
        Dim dispBoxTop_yCoord As Short
        Dim dispBoxBot_yCoord As Short
        Dim vLabelBoxLeft_xCoord As Short
        Dim hLowerLabel_Top_yCoord As Short
        Dim hUpperLabel_Bot_yCoord As Short

        'These variables deal with the grid count for all channels within this box:
        Dim supportGrid_default As Short
        Dim numGridLines_horiz_default As Short
        Dim numGridLines_vert_default As Short
        Dim ticksPerGrid_vert_default As Short
        Dim ticksPerGrid_horiz_default As Short

        Dim autoAddPolicy As Short
        Dim hDispBoxTitle_text As String
        'number of displays in this box
        Dim numDisp As Short
        'The indexes of this array will correspond to d used above.
        Dim disp() As DispParm

    End Structure

    'Globals:
    Public gBox() As DispBoxParm

    ' Reset functions
    Public Const reset_hPosition_toZero As Short = 1 'the beginning of the first point is the left edge of the box.
    ''' <summary>
    ''' The reset_ values are single bits meant to be combined with Or; Reset_Controls_OneBox tests
    ''' each with And.
    ''' </summary>
    Public Const reset_hScale_toOneScanWideDisplays As Short = 2 'one scan-wide Displays
    Public Const reset_hScaleToInternalValues As Short = 4
    Public Const reset_ptsPerHscale As Short = 8 'should be 1/2 way between max pts/scan and min pts/scan.
    Public Const reset_vScalePosScrollBtns As Short = 16
    Public Const reset_vScaleToInternalValues As Short = 32 ' vScale controls y-value range on screen.
    Public Const reset_mkrs_leftEdge As Short = 64

    Private gNextDisplayBoxToPrint_bNum As Short   ' bNum = box number.
    Private gWeHaveInitializedDisplays As Boolean = False
    Dim printPageSettings As New Printing.PageSettings
    Dim printingForFirstTime As Boolean = True

#End Region
#Region "scaling"
    'vSPACE is a global variabel which may be used by everyone.
    Public Function vSPACE_yPix(ByRef g_form As Graphics) As Short
        'one space between lines.
        vSPACE_yPix = CrtPix_to_GraphicsPix(3, g_form)
    End Function

    Public Function NumToStr(ByVal num As Double) As String
        ' This function converts numbers into strings with a variable number of digits after a
        ' decimal point.
        Dim tmp As Double
        tmp = Math.Abs(num)    ' get the absolute value.

        If tmp = 0 Then
            NumToStr = "0"
        ElseIf tmp < 0.001 Then
            NumToStr = VB6.Format(num, "scientific")
        ElseIf tmp < 0.01 Then
            NumToStr = VB6.Format(num, ".######")
        ElseIf tmp < 0.1 Then
            NumToStr = VB6.Format(num, ".#####")
        ElseIf tmp < 1 Then
            NumToStr = VB6.Format(num, ".####")
        ElseIf tmp < 10 Then
            NumToStr = VB6.Format(num, "0.###")
        ElseIf tmp < 100 Then
            NumToStr = VB6.Format(num, "##.##")
        ElseIf tmp < 1000 Then
            NumToStr = VB6.Format(num, "###.#")
        ElseIf tmp < 10000 Then
            NumToStr = VB6.Format(num, "####.#")
        ElseIf tmp < 100000 Then
            NumToStr = VB6.Format(num, "#####.#")
        Else
            NumToStr = VB6.Format(num, "scientific")
        End If
    End Function

    ''' <summary>
    ''' Every caller shown passes gBox(bNum) itself by reference. Writes made here and writes made
    ''' by the called routines through gBox(bNum) therefore land on the same structure. Exits
    ''' without change when the box has no displays.
    ''' </summary>
    Public Sub Reset_Controls_OneBox(ByVal bNum As Short, ByRef thisBox As DispBoxParm, ByRef thingsToReset As Short, ByRef g_form As Graphics)
        'Reset certain quantities in terms of scale.
        'The argument [thisBox] is a structure which gets passed.   They call it by reference.
        'The argument 'thingsToReset' is a combination of the reset_ flags.
        If (thisBox.numDisp <= 0) Then Exit Sub
        Dim ptsPerSec As Double
        Dim numPts As Integer
        Dim firstPt_sec As Double
        ' The scroll position and the one-scan width are derived from the top display's data rate
        ' and point count, and then applied to every display in the box.
        Call GetDataParams(bNum, TOP_DISPLAY_NUM, ptsPerSec, numPts, firstPt_sec)
        Dim resetHscaleToOneScanWideDisplay As Short
        Dim resetPositionToZero As Short = 0
        Dim sDeltaT As Double
        Dim dispLeft_sec, dispRight_sec As Double
        Dim dispCenter_Hz, newDispCenter_Hz As Double
        Dim dispBot_yEU, dispTop_yEU As Double
        Dim ptsPerSec_thisDisp As Double
        Dim numPts_thisDisp As Integer
        Dim firstPt_sec_thisDisp As Double
        Dim c As Short
        Dim d As Short


        ' thingsToReset is tested bitwise, so any combination of the reset_ flags may be passed.
        ' Each part below runs independently, in the order of the flag values.
        If thingsToReset And reset_hPosition_toZero Then
            'Position  scroll bar (up and down arrows) controls move window (i.e. boxes of same css). Screen coordinates don't change
            With thisBox.hPos_scrollObj
                If ValidObject(thisBox.hPos_scrollObj) Then
                    ' METHOD_hPos_scroll_Change returns at once while this flag is FALSE. A change
                    ' handler reached by the Value assignment below therefore does not scroll the
                    ' displays a second time.
                    gMethod_hPos_scrollObj_Enabled = FALSE
                    If thisBox.disp(TOP_DISPLAY_NUM).displayType = kYindexDisplay Then
                        .Value = .Minimum
                    Else
                        ' The largest Value a user can scroll to is Maximum - LargeChange + 1, so
                        ' this is the middle of the reachable travel. With the defaults set in
                        ' Add_One_DisplayBox_To_Window (0 to 30000), it is 15000.
                        .Value = .Minimum + (.Maximum - .LargeChange + 1 - .Minimum) * 0.5
                    End If
                    ' The change handlers measure movement from hPos_scroll_lastValue. Storing the
                    ' new Value here keeps the next user scroll from being measured from a stale
                    ' position.
                    thisBox.hPos_scroll_lastValue = .Value
                    gMethod_hPos_scrollObj_Enabled = TRUE
                End If
            End With
            resetPositionToZero = TRUE
        End If

        resetHscaleToOneScanWideDisplay = IIf(thingsToReset And reset_hScale_toOneScanWideDisplays, TRUE, FALSE)
        If (resetHscaleToOneScanWideDisplay = TRUE) Or (resetPositionToZero = TRUE) Then
            'Center is in the center of the data.  Width of each display is the same and corresponds
            'to the time between a single scan.
            sDeltaT = numPts / ptsPerSec
            ' With no points acquired yet, sDeltaT would be 0 and every display would have zero
            ' width. One second is used instead. Example: 1000 points at 1000 points per second
            ' gives a 1 s wide display.
            If sDeltaT < 1.0E-30 Then sDeltaT = 1
            For d = 0 To thisBox.numDisp - 1
                With thisBox.disp(d)
                    ' Y-index displays anchor on their left edge: 0 after a position reset,
                    ' otherwise the current left edge. XY displays anchor on their centre instead.
                    If thisBox.disp(d).displayType = kYindexDisplay Then     'center is at t=0
                        dispLeft_sec = IIf(resetPositionToZero = TRUE, 0, .dispLeft_xEU)
                        dispRight_sec = IIf(resetHscaleToOneScanWideDisplay = TRUE, dispLeft_sec + sDeltaT, dispLeft_sec + (.dispRight_xEU - .dispLeft_xEU))
                    Else        ' First, keep center of display the same.
                        ' The centre is kept, so a width-only reset of an XY display zooms about
                        ' the middle of the current view.
                        dispCenter_Hz = .dispLeft_xEU + (.dispRight_xEU - .dispLeft_xEU) / 2
                        newDispCenter_Hz = IIf((resetPositionToZero = TRUE), 0, dispCenter_Hz)  'resets the position center of display to zero.
                        If resetHscaleToOneScanWideDisplay = TRUE Then             ' then reset the width of display
                            dispLeft_sec = newDispCenter_Hz - sDeltaT / 2
                            dispRight_sec = newDispCenter_Hz + sDeltaT / 2
                        Else                                                        ' keep the disp width the same
                            dispLeft_sec = newDispCenter_Hz - .dispWidth_xEU / 2
                            dispRight_sec = newDispCenter_Hz + .dispWidth_xEU / 2
                        End If
                    End If
                    ' Shifting the stored left edge away from the new values defeats the early
                    ' exit in hScale_SetWithNew_xEU_values_OneDisp, which returns when both edges
                    ' are unchanged. The pixel and point scaling is then always recomputed after a
                    ' resize, even if the EU range is the same.
                    .dispLeft_xEU = dispRight_sec + 1
                    Call hScale_SetWithNew_xEU_values_OneDisp(bNum, d, dispLeft_sec, dispRight_sec, g_form)
                End With
            Next d
        End If

        If (thingsToReset And reset_hScaleToInternalValues) Then
            'Position  scroll bar (up and down arrows) controls move window (i.e. boxes of same css). Screen coordinates don't change
            With thisBox.hPos_scrollObj
                If ValidObject(thisBox.hPos_scrollObj) Then
                    gMethod_hPos_scrollObj_Enabled = False
                    .Value = thisBox.hPos_scroll_lastValue
                    gMethod_hPos_scrollObj_Enabled = TRUE
                End If
            End With
            For d = 0 To thisBox.numDisp - 1
                dispLeft_sec = thisBox.disp(d).dispLeft_xEU
                dispRight_sec = thisBox.disp(d).dispRight_xEU
                ' The 0.001 nudge makes the stored left edge differ from dispLeft_sec. Without it,
                ' hScale_SetWithNew_xEU_values_OneDisp would see an unchanged range and return
                ' before recomputing xCoord_Per_xEU and the point numbers for the current pixel
                ' width.
                thisBox.disp(d).dispLeft_xEU = dispLeft_sec + 0.001
                Call hScale_SetWithNew_xEU_values_OneDisp(bNum, d, dispLeft_sec, dispRight_sec, g_form)
            Next d
        End If

        If (thingsToReset And reset_ptsPerHscale) Then
            For d = 0 To thisBox.numDisp - 1
                c = thisBox.disp(d).cNum
                ' The rate is fetched per display, since a non-digitizing display carries its own
                ' ptsPerXunit, separate from the top display's.
                Call GetDataParams(bNum, d, ptsPerSec_thisDisp, numPts_thisDisp, firstPt_sec_thisDisp)   'get's sRate specific to this channel!

                Call hScale_SetPtsPerHscale_OneDisp(bNum, d, ptsPerSec_thisDisp)
            Next d
        End If

        If (thingsToReset And reset_vScalePosScrollBtns) Then
            'Reset the value time.
            For d = 0 To thisBox.numDisp - 1
                thisBox.disp(d).dispBot_yEu = 0.001
                ' Every display is set to a range of -5 to 5 EU, and its vertical labels are drawn
                ' at once.
                Call vScale_SetWithNew_yEU_values_OneDisp(bNum, d, 5, -5, g_form)
            Next d

            'The up and down arrows (on the y-axes) need to be reset to the middle value.
            With thisBox.vPos_scrollObj
                If ValidObject(thisBox.vPos_scrollObj) Then
                    gMethod_vPos_scrollObj_Enabled = FALSE
                    ' The vertical scroll is recentred at the middle of its reachable travel,
                    ' matching the just-reset y range.
                    .Value = .Minimum + (.Maximum - .LargeChange + 1 - .Minimum) * 0.5
                    thisBox.vPos_scroll_lastValue = .Value
                    gMethod_vPos_scrollObj_Enabled = TRUE
                End If
            End With
        End If

        If (thingsToReset And reset_vScaleToInternalValues) Then
            'Set the central value of data being displayed (assumed to be 0 now)
            For d = 0 To thisBox.numDisp - 1
                'The up and down arrows (on the y-axes) are restored to their last value.
                With thisBox.vPos_scrollObj
                    If ValidObject(thisBox.vPos_scrollObj) Then
                        gMethod_vPos_scrollObj_Enabled = FALSE
                        .Value = thisBox.vPos_scroll_lastValue
                        gMethod_vPos_scrollObj_Enabled = TRUE
                    End If
                End With
                ' if user scrolls up or down then Set the central value of data being displayed (assumed to be 0 now)
                dispBot_yEU = thisBox.disp(d).dispBot_yEu
                dispTop_yEU = thisBox.disp(d).dispTop_yEu
                ' The old top and bottom values are re-applied, so the pixel scale and offsets are
                ' recomputed for the current display height.
                thisBox.disp(d).dispBot_yEu = dispBot_yEU + 0.001
                Call vScale_SetWithNew_yEU_values_OneDisp(bNum, d, dispTop_yEU, dispBot_yEU, g_form)
            Next d
        End If
        If (thingsToReset And reset_mkrs_leftEdge) Then
            For m As Short = 0 To thisBox.numMkrs - 1
                ' All markers move to the left edge of the top display and are drawn on it.
                ' NO_PREVIOUS_MKR ensures no stale marker line is erased on the next marker
                ' redraw.
                thisBox.markerPos_xEU(m) = thisBox.disp(TOP_DISPLAY_NUM).dispLeft_xEU
                thisBox.prevMarkerPos_xEU(m) = thisBox.disp(TOP_DISPLAY_NUM).dispLeft_xEU
                thisBox.markerPos_dNum(m) = TOP_DISPLAY_NUM
                thisBox.prevMarkerPos_dNum(m) = NO_PREVIOUS_MKR
            Next m
        End If

    End Sub

#End Region
#Region "Dealing with scroll bars"
    Public Sub METHOD_vPos_scroll_KeyDown(ByVal bNum As Short, ByVal KeyCode As Short, ByVal Shift As Short)
        If gBox(bNum).numDisp <= 0 Then Exit Sub
        With gBox(bNum).vPos_scrollObj
            If Not ValidObject(gBox(bNum).vPos_scrollObj) Then Exit Sub
            ' Pressing 0 recentres the vertical scroll and applies the shift through the change
            ' handler. The vertical range moves back by the same amount it was scrolled.
            If KeyCode = System.Windows.Forms.Keys.D0 Then
                ' center the scroll bar,
                .Value = .Minimum + (.Maximum - .LargeChange + 1 - .Minimum) * 0.5
                ' if user scrolls up or down then Set the central value of data being displayed (assumed to be 0 now)
                Call METHOD_vPos_scroll_Change(bNum)
            End If
        End With
    End Sub

    Public Sub Add_One_DisplayBox_To_Window(ByRef BoxObj_Panel As System.Windows.Forms.PictureBox, _
                       ByRef hPos_scroll_Panel As System.Windows.Forms.HScrollBar, _
                       ByRef vPos_scroll_Panel As System.Windows.Forms.VScrollBar, _
                       ByRef FormObj_Panel As System.Windows.Forms.Form, _
                       ByVal hDispBoxTitle_text As String, _
                       ByRef autoAddPolicy As Short, _
                       ByVal g_form As Graphics)

        'This function allows users to add display "groups", i.e. windows on screen (generated from VB-compiler
        'to form window.

        gNumBoxes = gNumBoxes + 1

        'Increase the size of the array structure which holds the box information.
        ReDim Preserve gBox(gNumBoxes)
        ' VB array bounds are inclusive, so gBox holds one more element than gNumBoxes. The new
        ' box is at index gNumBoxes - 1.
        Dim bNum As Integer = gNumBoxes - 1
        ' the new box has been added!
        With gBox(bNum)
            .FormObj = FormObj_Panel
            .BoxObj = BoxObj_Panel
            ' The picture box only supplies a rectangle; drawing goes straight onto the form's
            ' Graphics at the picture box's Left, Top, Width and Height. It is hidden, so it does
            ' not paint over those drawings.
            .BoxObj.Visible = False
            'reset the markers for the new box
            Call .Initialize()


            .hPos_scrollObj = hPos_scroll_Panel
            .vPos_scrollObj = vPos_scroll_Panel
            With .hPos_scrollObj
                If ValidObject(gBox(bNum).hPos_scrollObj) Then
                    gMethod_hPos_scrollObj_Enabled = FALSE
                    ' set the scroll bar defaults
                    .Value = 0
                    .Minimum = 0
                    ' Maximum is first set so that the reachable travel (Maximum - LargeChange +
                    ' 1) is 0 to 30000 for whatever LargeChange the control already has.
                    .Maximum = 30000 + .LargeChange - 1 ' if the maximum is set to int_max or int_min + 1 then the scroll from Windows 95 will not work.
                    .SmallChange = 3000
                    Dim newLargeChange As Short
                    newLargeChange = 6000
                    ' Maximum is raised by the difference before LargeChange is replaced. This
                    ' keeps Maximum - LargeChange + 1, the top of the reachable travel, at exactly
                    ' 30000. Every scroll fraction in this module divides by that 30000.
                    .Maximum = .Maximum + newLargeChange - .LargeChange
                    .LargeChange = newLargeChange
                    gMethod_hPos_scrollObj_Enabled = TRUE
                End If
            End With
            With .vPos_scrollObj
                If ValidObject(gBox(bNum).vPos_scrollObj) Then
                    gMethod_vPos_scrollObj_Enabled = FALSE
                    ' set the scroll bar defaults
                    .Value = 15000
                    .Minimum = 0
                    .Maximum = 30000 + .LargeChange - 1
                    .SmallChange = 1500
                    Dim newLargeChange As Short
                    newLargeChange = 6000
                    .Maximum = .Maximum + newLargeChange - .LargeChange
                    .LargeChange = newLargeChange
                    gMethod_vPos_scrollObj_Enabled = TRUE
                End If
            End With

            .hDispBoxTitle_text = hDispBoxTitle_text
            .numMkrs = 0            ' start with no markers.
            .supportMarkers = FALSE 'start with No markers

            .numDisp = 0 'there are no displays initially

            .autoAddPolicy = autoAddPolicy ' include the autofill flag

            'There is no grid supported initially.
            .numGridLines_horiz_default = AUTO_GRID
            .numGridLines_vert_default = AUTO_GRID
            .ticksPerGrid_vert_default = AUTO_GRID
            .ticksPerGrid_horiz_default = AUTO_GRID
            .supportGrid_default = AUTO_GRID

            ' The next lines compute the part of the screen which is to be used for displays.
            Dim enclosingRectangleF As RectangleF
            ' The layout must be in place before channels are added, because each added display
            ' immediately lays out the box from hUpperLabel_Bot_yCoord and hLowerLabel_Top_yCoord.
            enclosingRectangleF = DisplayBox_Get_EnclosingRectangle(bNum, g_form)
            'Now we can be specific about the numBoxes for displays.
            Call DisplayBox_Calculate_Given_EnclosingRect(bNum, enclosingRectangleF, g_form)

            'let the first disp be added
            If .autoAddPolicy <> hAutoAddNone Then Call AutoAddChannelsToThisDisplayBox(bNum, g_form)

            ' 255 sets every reset_ bit (1 through 64), so a new box starts with default position,
            ' scale, scroll bars and markers.
            Call Reset_Controls_OneBox(bNum, gBox(bNum), 255, g_form)
        End With

    End Sub

    Public Sub DisplayBox_Calculate_Given_EnclosingRect(ByRef bNum As Short, ByRef enclosingRectangleF As RectangleF, ByVal g_form As Graphics)

        'Horizontal label box title.
        Dim lineHeight As Integer
        Dim HorizLabelBoxHeight As Integer
        Dim lineHeightF As SizeF
        With gBox(bNum)
            ' The "A" gives a full line height even when the title is empty.
            lineHeightF = g_form.MeasureString(.hDispBoxTitle_text & "A", gEndUser_FONT)
            lineHeight = lineHeightF.Height

            ' Each label row is one text line with a vSPACE gap above and below it.
            HorizLabelBoxHeight = lineHeight + 2 * vSPACE_yPix(g_form)
            'In addition, each display will have it's vertical range described by a number just below it and just above it.
            'This function tells us how wide a lower vertical label should be.

            .dispBoxLeft_xCoord = enclosingRectangleF.Left
            .dispBoxRight_xCoord = enclosingRectangleF.Right
            .dispBoxTop_yCoord = enclosingRectangleF.Top

            '.dispBoxBot_yCoord is used interchangeably with the next one.
            .dispBoxBot_yCoord = enclosingRectangleF.Bottom
            'This gives it a usable minimum height.
            Dim minBot_yCoord As Integer
            minBot_yCoord = .dispBoxTop_yCoord + ((HorizLabelBoxHeight * 2) + CrtPix_to_GraphicsPix(10, g_form))
            ' Boxes are kept at least two label rows plus 10 screen pixels tall, and (below) at
            ' least 60 pixels wide, so the display band never has negative size.
            If (.dispBoxBot_yCoord < minBot_yCoord) Then .dispBoxBot_yCoord = minBot_yCoord

            'This gives it a usable minimum width.
            If (.dispBoxRight_xCoord < .dispBoxLeft_xCoord + 60) Then .dispBoxRight_xCoord = .dispBoxLeft_xCoord + 60


            'Reserve a vertical label box on the far right side of the gBox, and scale in the two labels
            Dim labelSize As SizeF
            ' The right-hand label column is sized to the width of a scientific-format label as
            ' produced by NumToStr, plus 10 screen pixels.
            labelSize = g_form.MeasureString("-8.88E-88", gEndUser_FONT)
            .vLabelBoxLeft_xCoord = .dispBoxRight_xCoord - (labelSize.Width + CrtPix_to_GraphicsPix(10, g_form))

            'vSPACE = pixels between compresed hor. labels.
            'Reserve a Horizontal label box at the top and bottom of the gBox.

            .hLowerLabel_Top_yCoord = .dispBoxBot_yCoord - HorizLabelBoxHeight
            .hUpperLabel_Bot_yCoord = .dispBoxTop_yCoord + HorizLabelBoxHeight

            ' A band of fewer than 3 pixels between the label rows only produces a message; the
            ' layout is still used.
            If (.hLowerLabel_Top_yCoord < .hUpperLabel_Bot_yCoord + 3) Then
                MsgBox("DisplayBox too small.")
            End If
        End With
    End Sub

    Public Sub LastDisplay_Initialize(ByVal bNum As Short, ByVal displayType As Short, ByRef g_form As Graphics)
        Dim d As Integer
        d = gBox(bNum).numDisp - 1
        gBox(bNum).disp(d).displayType = displayType
        Dim m As Integer

        ' Must run after numDisp is incremented and the disp array is resized. It sets up only the
        ' last display, and then lays out the whole box again, which resets view and markers.
        Call gBox(bNum).disp(d).Initialize()
        For m = 0 To 3
            gBox(bNum).disp(d).valueAtMarker_yEU(m) = 0
        Next m
        Call DisplayBox_Calculate_Enclosed_Displays(bNum, g_form)
    End Sub


    Public Sub DisplayBox_Calculate_Enclosed_Displays(ByVal bNum As Short, ByRef g_form As Graphics)
        'When the bottom or top of a BOX changes and since the best step is to recalculate just the lower label
        'This function calculates everything inside a displayBox.  For proper operation, you MUST already have
        'the g.hLowerLabel_Top_yCoord and hUpperLabel_Bot_yCoord parameters specified.

        Dim d As Short
        Dim g_height_per_d As Double
        Dim y_bot As Integer
        Dim y_top As Integer

        With gBox(bNum)
            ' The band between the two label rows is split evenly among the displays. Example: a
            ' 400 pixel band with 4 displays gives 100 pixels each.
            g_height_per_d = (.hLowerLabel_Top_yCoord - .hUpperLabel_Bot_yCoord) / .numDisp
            y_top = .hUpperLabel_Bot_yCoord
            For d = 0 To gBox(bNum).numDisp - 1
                With gBox(bNum).disp(d)
                    .dispLeft_xCoord = gBox(bNum).dispBoxLeft_xCoord
                    .dispRight_xCoord = gBox(bNum).vLabelBoxLeft_xCoord
                    'In case they have made the g.disp too big for the g, then at least give a minimum width.
                    If (.dispRight_xCoord < .dispLeft_xCoord + 30) Then .dispRight_xCoord = .dispLeft_xCoord + 30



                    ' Each bottom edge is computed from the band top rather than by adding
                    ' heights, so rounding does not build up. With 401 pixels and 3 displays the
                    ' bottoms fall at 134, 267 and 401 pixels below the band top.
                    y_bot = ((d + 1) * g_height_per_d + gBox(bNum).hUpperLabel_Bot_yCoord)
                    .dispBot_yCoord = y_bot
                    .dispTop_yCoord = y_top
                    'Allow at least a few pixels of height.
                    If (.dispBot_yCoord < (.dispTop_yCoord + 10)) Then
                        .dispBot_yCoord = .dispTop_yCoord + 10
                    End If
                    ' The next display starts at the unclamped y_bot, so neighbouring displays
                    ' share a boundary line.
                    y_top = y_bot
                    .dispHeight_yCoord = .dispBot_yCoord - .dispTop_yCoord
                    ' The height and width must be set before Grid_SetSpacing, which derives the
                    ' automatic grid counts and spacing from them.
                    .dispWidth_xCoord = .dispRight_xCoord - .dispLeft_xCoord
                    ' Now that the horizontal and vertical rectangle sizes are set, update how the grid is spaced.
                    Call Grid_SetSpacing(gBox(bNum), gBox(bNum).disp(d), gBox(bNum).supportGrid_default, gBox(bNum).numGridLines_horiz_default, gBox(bNum).numGridLines_vert_default, gBox(bNum).ticksPerGrid_vert_default, gBox(bNum).ticksPerGrid_horiz_default, g_form)
                End With
            Next
            ' Every change of layout also resets horizontal position and scale, the
            ' points-per-scale, the vertical scale and scroll, and the markers. Only the two
            ' restore-to-stored-values flags are left out. Resizing or printing therefore returns
            ' each display to its default view.
            Call Reset_Controls_OneBox(bNum, gBox(bNum), reset_hPosition_toZero Or reset_hScale_toOneScanWideDisplays Or reset_ptsPerHscale Or reset_vScalePosScrollBtns Or reset_mkrs_leftEdge, g_form)
        End With
    End Sub

    Public Sub DisplayBox_All_Recalculate(ByRef g_form As Graphics)
        'This function makes sure that each display is assigned reasonable values given the size of the g_form box in
        'the particular moniter resolutions and etc.

        'Check if there are any boxes to be built.
        If DisplayBoxes_Are_Not_Visible(g_form) Then Exit Sub
        For b As Short = 0 To gNumBoxes - 1
            Call DisplayBox_Calculate_DisplayBox_And_All_Displays(b, g_form)
        Next b
    End Sub

    Public Sub DisplayBox_Calculate_DisplayBox_And_All_Displays(ByVal bNum As Short, ByRef g_form As Graphics)
        'Check whether the g_form is too small or invisible
        Dim enclosingRectangleF As RectangleF
        enclosingRectangleF = DisplayBox_Get_EnclosingRectangle(bNum, g_form)
        Call DisplayBox_Calculate_Given_EnclosingRect(bNum, enclosingRectangleF, g_form)
        Call DisplayBox_Calculate_Enclosed_Displays(bNum, g_form)
    End Sub

    ''' <summary>
    ''' When the boxes are not visible, the function returns before assigning, giving an empty
    ''' RectangleF at 0,0. DisplayBox_Calculate_Given_EnclosingRect then applies only its minimum
    ''' sizes.
    ''' </summary>
    Public Function DisplayBox_Get_EnclosingRectangle(ByVal bNum As Short, ByRef g_form As Graphics) As RectangleF

        'Check whether the g_form is too small or invisible
        If DisplayBoxes_Are_Not_Visible(g_form) Then Exit Function

        'Get the enclosing rectangle coords differently depending on where you are drawing to.
        Dim enclosingRectangleF As RectangleF
        If (DrawingTo_PRINTER(g_form)) Then
            enclosingRectangleF = (gEndUser_GRAPHICS.VisibleClipBounds)


        Else

            ' An open question is whether it's best to cut off the edges of the box or find the enclosing rectangle for
            ' the total box and use that.  The latter case might seem to be the most natural, however for problems like
            ' markers, it's easier to just not draw the very thin bits of pixels which occur during the marginal areas.

            ' Mono does not lay out hidden controls, so the picture box is shown and hidden again to take its anchored bounds.
            If Not IsNothing(Type.GetType("Mono.Runtime")) Then gBox(bNum).BoxObj.Visible = True : gBox(bNum).BoxObj.Visible = False
            enclosingRectangleF = New System.Drawing.RectangleF(gBox(bNum).BoxObj.Left, gBox(bNum).BoxObj.Top, gBox(bNum).BoxObj.Width, gBox(bNum).BoxObj.Height)

        End If

        DisplayBox_Get_EnclosingRectangle = enclosingRectangleF

    End Function

    ''' <summary>
    ''' Starts as TRUE, so each failed check below leaves the answer TRUE. Boxes count as visible
    ''' only if at least one exists and the Graphics is at least 100 pixels wide with the point (50,
    ''' 50) visible.
    ''' </summary>
    Public Function DisplayBoxes_Are_Not_Visible(ByRef g_form As Graphics) As Boolean
        'Check whether the g_form is too small or invisible
        DisplayBoxes_Are_Not_Visible = TRUE
        If gNumBoxes <= 0 Then Exit Function
        If IsNothing(g_form) Then Exit Function
        ' A printer page is drawn whole; its clip bounds read as empty under Mono's printing.
        If DrawingTo_PRINTER(g_form) Then
            DisplayBoxes_Are_Not_Visible = FALSE
            Exit Function
        End If
        If g_form.VisibleClipBounds.Width < 100 Then Exit Function
        If g_form.IsVisible(50, 50) = FALSE Then Exit Function
        DisplayBoxes_Are_Not_Visible = FALSE
    End Function

    Public Sub Add_One_Marker_To_OneBox(ByVal bNum As Short)

        With gBox(bNum)
            .supportMarkers = TRUE

            .markerPos_xEU(.numMkrs) = 0
            .markerPos_dNum(.numMkrs) = TOP_DISPLAY_NUM

            .prevMarkerPos_xEU(.numMkrs) = 0
            .prevMarkerPos_dNum(.numMkrs) = NO_PREVIOUS_MKR

            .numMkrs = .numMkrs + 1
        End With
    End Sub
#End Region
#Region "grid code"
    Public Sub Grid_SetSpacing(ByRef thisBox As DispBoxParm, _
                          ByRef thisDisp As DispParm, _
                          ByVal supportGrid As Short, _
                          ByVal numGridLines_horiz As Short, _
                          ByVal numGridLines_vert As Short, _
                          ByVal ticksPerGrid_vert As Short, _
                          ByVal ticksPerGrid_horiz As Short, _
                          ByRef g_form As Graphics)

        With thisDisp

            .numGridLines_horiz = numGridLines_horiz
            .numGridLines_vert = numGridLines_vert
            .ticksPerGrid_vert = ticksPerGrid_vert
            .ticksPerGrid_horiz = ticksPerGrid_horiz
            .showGrid = supportGrid

            .numGridLines_horiz_calc = .numGridLines_horiz
            ' Both AUTO_GRID and 0 select the automatic count.
            If .numGridLines_horiz = AUTO_GRID Or .numGridLines_horiz = 0 Then
                ' The automatic line count is the display height divided by 50 screen pixels
                ' (scaled for a printer). Assigning to a Short rounds, so 230 pixels gives 4.6,
                ' which becomes 5.
                .numGridLines_horiz_calc = (.dispHeight_yCoord / CrtPix_to_GraphicsPix(crtPix_per_grid_AUTO_GRID, g_form))
                If (.numGridLines_horiz_calc / 2 = Int((.numGridLines_horiz_calc + 1) / 2)) Then .numGridLines_horiz_calc = .numGridLines_horiz_calc + 1
            End If
            .numGridLines_vert_calc = .numGridLines_vert
            If .numGridLines_vert = AUTO_GRID Or .numGridLines_vert = 0 Then
                .numGridLines_vert_calc = (.dispWidth_xCoord / CrtPix_to_GraphicsPix(crtPix_per_grid_AUTO_GRID, g_form))
                If (.numGridLines_vert_calc / 2 = Int((.numGridLines_vert_calc + 1) / 2)) Then .numGridLines_vert_calc = .numGridLines_vert_calc + 1
            End If

            .ticksPerGrid_vert_calc = .ticksPerGrid_vert
            If .ticksPerGrid_vert = AUTO_GRID Or .ticksPerGrid_vert = 0 Then
                ' With the automatic setting, each grid cell gets 3 ticks, which splits it into 4
                ' parts.
                .ticksPerGrid_vert_calc = 3
            End If

            .ticksPerGrid_horiz_calc = .ticksPerGrid_horiz
            If .ticksPerGrid_horiz = AUTO_GRID Or .ticksPerGrid_horiz = 0 Then
                .ticksPerGrid_horiz_calc = 3
            End If

            ' n grid lines divide the display into n + 1 cells. Example: 300 pixels wide with 5
            ' vertical lines gives a spacing of 50 pixels.
            .gridWidth_xCoord = (.dispRight_xCoord - .dispLeft_xCoord) / (.numGridLines_vert_calc + 1)
            .gridHeight_yCoord = (.dispBot_yCoord - .dispTop_yCoord) / (.numGridLines_horiz_calc + 1)

        End With
    End Sub
#End Region
#Region "Adding channels  to displayBox."

    Public Sub AutoAddChannelsToThisDisplayBox(ByVal bNum As Short, ByRef g_form As Graphics)

        With gBox(bNum)
            If .autoAddPolicy = hAutoAddNone Then Exit Sub

            ' Auto-adding rebuilds the box's display list from scratch; any displays added earlier
            ' are dropped.
            .numDisp = 0
            ReDim Preserve .disp(0)

            If gNumDigiCh <= 0 Then Exit Sub


            'Adds all channels as time displays
            If .autoAddPolicy = hAutoAddTimeWaves Then
                Call Add_DigitizeChannels_To_OneBox(bNum, 0, gNumDigiCh - 1, kYindexDisplay, g_form)

            ElseIf .autoAddPolicy = hAutoAddFreqWaves Then
                'puts all channels in one box.
                Call Add_DigitizeChannels_To_OneBox(bNum, 0, gNumDigiCh - 1, kXYDisplay, g_form)
            ' XY auto-add calls EndProgram_iNet instead of adding displays.
            ElseIf .autoAddPolicy = hAutoAddXYplots Then
                MsgBox("hAutoAddXYplots Not yet coded.")
                EndProgram_iNet("")
            End If
        End With
    End Sub

    Public Sub Add_DigitizeChannels_To_OneBox(ByVal bNum As Short, ByVal cNum_top As Short, ByVal cNum_bot As Short, ByVal displayType As Short, ByRef g_form As Graphics)

        'Adds one display for each digitizing channel from cNum_top to cNum_bot.

        Dim d As Short
        With gBox(bNum)
            For c As Short = cNum_top To cNum_bot
                ' numDisp is raised before LastDisplay_Initialize, which works on display numDisp
                ' - 1.
                .numDisp = .numDisp + 1
                d = .numDisp - 1
                ReDim Preserve .disp(.numDisp)
                With .disp(d)

                    .cNum = c

                    'initialize Xy pairs of buffer's which are empty.

                    Call .Initialize()
                    ' The display's own arrays stay empty for digitizing channels; their data is
                    ' read from gDigiChan(cNum).
                    .dataArrayY.ptsPerXunit = 0
                    .dataArrayY.firstPt_Xunits = 0 'Doesn't really matter.
                    .dataArrayY.numValidPts = 0
                    .dataArrayY.numBufferPts = 0
                    .dataArrayY.gcHandle = Nothing
                    .dataArrayY.pinnedAddress = 0
                    .dataArrayY.arrayIsPinned = FALSE
                    ReDim .dataArrayY.data(0)

                    .dataArrayX.ptsPerXunit = 0
                    .dataArrayX.firstPt_Xunits = 0 'Doesn't really matter.
                    .dataArrayX.numValidPts = 0
                    .dataArrayX.numBufferPts = 0
                    .dataArrayX.gcHandle = Nothing
                    .dataArrayX.pinnedAddress = 0
                    .dataArrayX.arrayIsPinned = FALSE
                    ReDim .dataArrayX.data(0)

                    'Make the name for this display.
                    Call iNet_VB_GetFieldcStr(gDigiChan(c), -6, 3, .name)

                    'Save this for future reference
                    gDigiChan(c).bNum = bNum
                    gDigiChan(c).dNum = d
                    Call LastDisplay_Initialize(bNum, displayType, g_form)
                End With
            Next c
        End With
    End Sub

    Public Sub Add_NonDigitizeDisplay_To_OneBox(ByVal bNum As Short, ByVal displayType As Short, _
                                               ByVal numValidPts As Integer, ByVal numBufferPts As Integer, _
                                               ByVal ptsPerXunit As Double, ByVal name As String, ByRef g_form As Graphics)
        'Adds one display to the end of one box. However it does not specifically add a digitizing channel.
        With gBox(bNum)
            .numDisp = .numDisp + 1
            Dim d As Integer
            d = .numDisp - 1
            ReDim Preserve .disp(.numDisp)

            With .disp(d)

                ' NO_DIGI_CHAN tells GetDataParams and the plotting code to use this display's own
                ' arrays.
                .cNum = NO_DIGI_CHAN

                'initialize Xy pairs of buffer's which are empty.
                .dataArrayY.ptsPerXunit = ptsPerXunit
                .dataArrayY.firstPt_Xunits = 0
                .dataArrayY.numValidPts = numValidPts
                .dataArrayY.numBufferPts = numBufferPts

                .dataArrayY.gcHandle = Nothing
                .dataArrayY.pinnedAddress = 0
                .dataArrayY.arrayIsPinned = FALSE
                ' The Y buffer has numBufferPts + 3 elements (indexes 0 to numBufferPts + 2); only
                ' the first numValidPts are set to 0 here.
                ReDim .dataArrayY.data(numBufferPts + 2)
                Dim n As Integer
                For n = 0 To numValidPts - 1
                    .dataArrayY.data(n) = 0
                Next n

                ' A Y-index display needs no x data, so its X array is empty. An XY display gets
                ' an X array sized like its Y array.
                If displayType = kYindexDisplay Then
                    .dataArrayX.ptsPerXunit = 1
                    .dataArrayX.firstPt_Xunits = 0
                    .dataArrayX.numValidPts = 0
                    .dataArrayX.numBufferPts = 0
                    ReDim .dataArrayX.data(.dataArrayX.numBufferPts)
                Else
                    .dataArrayX.ptsPerXunit = .dataArrayY.ptsPerXunit
                    .dataArrayX.firstPt_Xunits = .dataArrayY.firstPt_Xunits
                    .dataArrayX.numValidPts = .dataArrayY.numValidPts
                    .dataArrayX.numBufferPts = .dataArrayY.numBufferPts
                    ReDim .dataArrayX.data(.dataArrayX.numBufferPts)
                End If

                .dataArrayX.gcHandle = Nothing
                .dataArrayX.pinnedAddress = 0
                .dataArrayX.arrayIsPinned = FALSE
                .name = name

                Call LastDisplay_Initialize(bNum, displayType, g_form)
            End With
        End With
    End Sub
#End Region
#Region "Border code"
    'Returns TRUE if obj refers to an object.
    Public Function ValidObject(ByRef obj As Object) As Short
        ValidObject = FALSE
        ' Any error raised while testing leaves the result FALSE.
        On Error GoTo doneTesting
        If IsNothing(obj) Then Exit Function
        If IsDBNull(obj) Then Exit Function
        If IsReference(obj) = FALSE Then Exit Function
        ValidObject = TRUE
doneTesting:
    End Function
#End Region
#Region "changes scale in y direction of all disps under one display box."
    Public Sub vScale_ChangeScale_OneBox(ByVal bNum As Short, ByVal scaleMult As Double, ByRef g_form As Graphics)
        'This changes the scale in the y direction of all disps within one display box.
        If gBox(bNum).numDisp <= 0 Then Exit Sub
        For d As Short = 0 To gBox(bNum).numDisp - 1
            With gBox(bNum).disp(d)
                Dim dispHeight_yEu As Double
                Dim dispTop_yEu As Double
                Dim dispBot_yEu As Double


                'scale the top and bottom of the screen in such a way to keep the
                'center of the screen in the center (of data values).
                dispHeight_yEu = .dispHeight_yEu * scaleMult
                ' The midpoint is kept fixed. A multiplier of 2 turns a -5 to 5 range into -10 to
                ' 10.
                dispTop_yEu = .dispMid_yEu + dispHeight_yEu / 2
                dispBot_yEu = .dispMid_yEu - dispHeight_yEu / 2

                Call vScale_SetWithNew_yEU_values_OneDisp(bNum, d, dispTop_yEu, dispBot_yEu, g_form)
            End With
        Next d
    End Sub


    Public Sub hScale_StretchScale_OneBox(ByVal bNum As Short, ByVal scaleMult As Double, ByRef g_form As Graphics)

        If gBox(bNum).numDisp <= 0 Then Exit Sub
        'scaleMult is the change in the magnitude of the scale.  i.e. a multiplier of
        'on 1/2 surely shrinks the scale a factor or (1-1/2).
        For d As Short = 0 To gBox(bNum).numDisp - 1
            With gBox(bNum).disp(d)
                'scale the left and right edge so that the entire center of the display stays constant.
                Dim dispCenter_Hz As Double
                Dim dispWidth_xEU As Double
                Dim dispLeft_Hz As Double
                Dim dispRight_Hz As Double
                dispWidth_xEU = .dispWidth_xEU * scaleMult
                ' XY displays zoom about their centre; Y-index displays keep their left edge. With
                ' multiplier 0.5, a 0 to 2 s display becomes 0 to 1 s.
                If .displayType = kXYDisplay Then     'center of display does NOT change.
                    dispCenter_Hz = (.dispRight_xEU - .dispLeft_xEU) / 2 + .dispLeft_xEU
                    dispLeft_Hz = dispCenter_Hz - dispWidth_xEU / 2
                    dispRight_Hz = dispCenter_Hz + dispWidth_xEU / 2
                Else        ' Left edge does NOT change.
                    dispLeft_Hz = .dispLeft_xEU
                    dispRight_Hz = dispLeft_Hz + dispWidth_xEU
                End If
                Call hScale_SetWithNew_xEU_values_OneDisp(bNum, d, dispLeft_Hz, dispRight_Hz, g_form)
            End With
        Next d
    End Sub

    Public Sub vScale_SetWithNew_yEU_values_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByVal dispTop_yEu As Double, ByVal dispBot_yEu As Double, ByRef g_form As Graphics)
        'dispTop_yEu = maximum value of data to be displayed.
        'dispBot_yEu = minimum value of data to be displayed.
        'dispTop_yEu must be > dispBot_yEu
        'DO NOT CAUSE THIS FUNCTION TO BE CALLED BY ONE OF THE STATIC DATA FUNCTIONS OR YOU WILL GET INTO A LOOP.
        With gBox(bNum)
            If .numDisp <= 0 Then Exit Sub
            With .disp(dNum)

                .dispTop_yEu = dispTop_yEu
                .dispBot_yEu = dispBot_yEu
                .dispHeight_yEu = dispTop_yEu - dispBot_yEu
                .dispMid_yEu = .dispBot_yEu + .dispHeight_yEu / 2

                ' The yCoord per yEU specifies the number of pixels per y unit of data.
                .yCoord_Per_yEU = (.dispBot_yCoord - .dispTop_yCoord) / (.dispBot_yEu - .dispTop_yEu)


                ' g.disp.plotOffset_yEU:
                ' Plotting can become inaccurate if values at edge of box ~1000 times larger than range of values over the box.
                ' To avoid this problem we offset all values by a set constant when plotting coordinates.
                ' The offset is chosen so that plot values at the center of the box will be as close to zero as possible,
                ' while still being a multiple of the increment used to set the vertical scale values.
                ' In practice, most accurate data: use  scale value as multiple.
                .plotOffset_yEU = (.dispBot_yCoord / .yCoord_Per_yEU - .dispBot_yEu)

                ' Worked example: dispTop_yCoord 50, dispBot_yCoord 150, dispTop_yEu 5,
                ' dispBot_yEu -5. Then yCoord_Per_yEU is 100 / -10 = -10; it is negative, so
                ' larger values plot higher. plotOffset_yEU is 150 / -10 + 5 = -10, and this
                ' offset is -5 * -10 - 150 = -100. Plot_Segment_OneDisp maps y = -5 to (-5 - 10) *
                ' -10 = 150. The labels map pixel 150 back to (150 - 100) / -10 = -5.
                .plotOffset_yCoord = (.dispBot_yEu * .yCoord_Per_yEU - .dispBot_yCoord)
                ' Every scale change redraws this display's labels immediately, on whichever
                ' Graphics was passed.
                Call vScale_DrawLabel_OneDisp(bNum, dNum, gBox(bNum).disp(dNum), g_form)

            End With
        End With
    End Sub

#End Region
#Region "Drawing the label text for vScale and hScale"
    Public Sub vScale_DrawLabel_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisDisp As DispParm, ByRef g_form As Graphics)
        'This function just draws the scaling of y units for the vertical scales.

        Dim ToPrint As Short = -1

        Dim d As Integer
        Dim y_g As Integer
        Dim h_space As Short = CrtPix_to_GraphicsPix(4, g_form)
        If gBox(bNum).numDisp <= 0 Then Exit Sub

        ' disable auto-redraw and clear the old labels first
        Call Set_AutoRedraw_Property(TRUE, g_form)

        With gBox(bNum)
            ' Only this display's part of the label column is cleared. Clearing stops one pixel
            ' inside each edge so the border lines survive.
            Call Clear_Rectangle(.vLabelBoxLeft_xCoord + 1, thisDisp.dispTop_yCoord + 1, .dispBoxRight_xCoord - 1, thisDisp.dispBot_yCoord - 1, g_form)
            Call Set_gEndUser_PEN(kBlack, g_form)
            Dim counter_label_text As String
            Dim counter_label_yCoord As Double
            Dim counter_label_y_g As Integer
            Dim counter_label_dataValue As Double
            Dim textHeight_g As Integer = gEndUser_FONT.GetHeight(g_form)
            ' the loop indices here seem to be a bit too big maybe:
            For d = 0 To thisDisp.numGridLines_horiz_calc + 1
                ' d = 0 is the line at dispBot_yCoord, and d = numGridLines_horiz_calc + 1 is the
                ' line at dispTop_yCoord.
                counter_label_yCoord = thisDisp.dispBot_yCoord - thisDisp.gridHeight_yCoord * d
                counter_label_y_g = counter_label_yCoord
                ' Pixel rows are converted back to values with plotOffset_yCoord. When the display
                ' spans more than 0.1 EU, the value is rounded to 3 decimals: 1.23456 becomes
                ' 1.235.
                counter_label_dataValue = (counter_label_yCoord + thisDisp.plotOffset_yCoord) / thisDisp.yCoord_Per_yEU
                ' all numbers less than 0.1 are passed to the NumToStr function unrounded
                If thisDisp.dispHeight_yEu > 0.1 Then counter_label_dataValue = Int(counter_label_dataValue * 1000 + 0.5) / 1000
                counter_label_text = NumToStr(counter_label_dataValue)
                ' The label nearest the middle of the display shows the display's name instead of a value.
                If ((d = Int(gBox(bNum).disp(dNum).numGridLines_horiz_calc / 2 + 0.51)) And ToPrint) Then
                    counter_label_text = gBox(bNum).disp(dNum).name
                    ToPrint = 0
                End If
                If (d = 0) Then     'we are drawing the bottom
                    ' The label on the dispBot_yCoord line is lifted above it, and the label on
                    ' the dispTop_yCoord line is dropped below it, so both stay inside this
                    ' display's band.
                    y_g = (counter_label_y_g - (textHeight_g + h_space / 2))
                ElseIf (d = gBox(bNum).disp(dNum).numGridLines_horiz_calc + 1) Then
                    y_g = (counter_label_y_g + h_space / 2)
                Else
                    y_g = (counter_label_y_g - textHeight_g / 2)
                End If
                Dim TextOrigin As Point
                TextOrigin.X = gBox(bNum).vLabelBoxLeft_xCoord + h_space
                TextOrigin.Y = y_g
                Call g_form.DrawString(counter_label_text, gEndUser_FONT, Brushes.Black, TextOrigin.X, TextOrigin.Y)
            Next d
        End With

        ' re-enable auto-redraw at the end of drawing marker labels
        Call Set_AutoRedraw_Property(FALSE, g_form)

    End Sub
    Public Sub Clear_Rectangle(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByRef g_form As Graphics)
        'Replaces a form(window).line followed by a form(window).line to clear an area of the screen.
        'Setting the color to white before drawing the filled in rectangle and then setting it back
        Dim tColor As SolidBrush
        tColor = New SolidBrush(Color.White)
        ' The corners may be given in either order; the rectangle is normalised first. The brush
        ' is disposed after each fill.
        g_form.FillRectangle(tColor, IIf(x1 < x2, x1, x2), IIf(y1 < y2, y1, y2), Math.Abs(x2 - x1), Math.Abs(y2 - y1))
        tColor.Dispose()
    End Sub
#End Region
#Region "OBSOLETE VERSION OF function called from the ActiveX buttons."
    Public Sub METHOD_vPos_increment_Click(ByVal bNum As Short)
        'this simply doubles the scale of the disp.
        If gBox(bNum).numDisp <= 0 Then Exit Sub
        Call vScale_ChangeScale_OneBox(bNum, 2, gEndUser_GRAPHICS)
        Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
    End Sub

    Public Sub METHOD_vPos_decrement_Click(ByVal bNum As Short)
        'this simply halves the scale of the disp.
        If gBox(bNum).numDisp <= 0 Then Exit Sub
        Call vScale_ChangeScale_OneBox(bNum, 0.5, gEndUser_GRAPHICS)
        Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
    End Sub

    Public Sub METHOD_vPos_scroll_Change(ByVal bNum As Short)
        'This changes only the center of the scaile.
        With gBox(bNum)
            If (.numDisp <= 0) Then Exit Sub

            With .vPos_scrollObj
                Dim newPos As Double
                If Not ValidObject(gBox(bNum).vPos_scrollObj) Then Exit Sub
                If (gMethod_vPos_scrollObj_Enabled = FALSE) Then
                    Exit Sub
                End If

                'shift a little bit from the center of the scale
                newPos = (CDbl(.Value - gBox(bNum).vPos_scroll_lastValue)) / (.Maximum - .LargeChange + 1 - .Minimum)
                If (newPos = 0) Then Exit Sub
                ' The last value is updated before the displays are shifted. A repeated call with
                ' the same Value then exits at the zero test above instead of shifting twice.
                gBox(bNum).vPos_scroll_lastValue = .Value
                ' Sweeping the full travel moves the data by four display heights. A page click
                ' (LargeChange 6000) moves 0.8 of a height.
                newPos = newPos * 4
                Dim shift As Double
                For d As Integer = 0 To (gBox(bNum).numDisp - 1)
                    With gBox(bNum).disp(d)
                        shift = .dispHeight_yEu * newPos
                        Call vScale_SetWithNew_yEU_values_OneDisp(bNum, d, .dispTop_yEu + shift, .dispBot_yEu + shift, gEndUser_GRAPHICS)
                    End With
                Next d
                Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
            End With
        End With
    End Sub
    ''' <summary>
    ''' On a printer page nothing is cleared; the page starts blank.
    ''' </summary>
    Public Sub Box_Clear_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        'If we are drawing to the endUser screen, draw in background color.

        If (DrawingTo_PRINTER(g_form) = TRUE) Then Exit Sub

        ' disable auto-redraw and clear the old labels first
        Call Set_AutoRedraw_Property(TRUE, g_form)
        With gBox(bNum)
            Call Clear_Rectangle( _
            .dispBoxLeft_xCoord, _
            .dispBoxTop_yCoord, _
            .dispBoxRight_xCoord, _
            .dispBoxBot_yCoord, _
            g_form)
        End With
        ' re-enable auto-redraw
        Call Set_AutoRedraw_Property(FALSE, g_form)

    End Sub

    Public Sub Set_AutoRedraw_Property(ByVal newAutoDrawMode As Short, ByRef g_form As Graphics)

        If (DrawingTo_PRINTER(g_form) = TRUE) Then Exit Sub

    End Sub
#End Region
#Region "clear eu_n_grid or plot"
    Public Sub Plot_Clear_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)

        'Draws everything in the background color.
        For d As Short = 0 To gBox(bNum).numDisp - 1
            Plot_Clear_OneDisp(bNum, d, g_form)
        Next d
    End Sub

    Public Sub Plot_Clear_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef g_form As Graphics)

        Call Set_AutoRedraw_Property(TRUE, g_form)

        With gBox(bNum).disp(dNum)
            ' The clear stops one pixel inside the display's top, bottom and left lines, and runs
            ' right up to the label column.
            Call Clear_Rectangle(.dispLeft_xCoord + 1, .dispTop_yCoord + 1, gBox(bNum).vLabelBoxLeft_xCoord, .dispBot_yCoord - 1, g_form)
        End With

        Call Set_AutoRedraw_Property(FALSE, g_form)

    End Sub
#End Region
#Region "draws lines for markers"
    Public Sub Marker_Draw_Line_OneBox(ByVal bNum As Short, ByVal drawNewMarker As Short, ByRef thisBox As DispBoxParm, ByRef g_form As Graphics)
        ' Purpose of this function is to draw lines indicating where the marker is located.
        ' If the .supportmarker variable is false, then do not bother.
        If thisBox.numDisp <= 0 Then Exit Sub
        If thisBox.supportMarkers = FALSE Then Exit Sub
        'Disable auto-redraw and clear the old markers first
        Call Set_AutoRedraw_Property(TRUE, g_form)
        Dim mNum As Short
        Dim dToppixel As Integer
        Dim dBotpixel As Integer
        Dim vCoord_pixel As Integer ' vScale data of the pixel marker.
        Dim d As Integer
        Dim v As Short
        If drawNewMarker = FALSE Then
            Call Set_gEndUser_PEN(kWhite, g_form)
            For v = 0 To thisBox.numMkrs - 1
                ' Erasing draws the old marker line in white over the previous position. Slots
                ' marked NO_PREVIOUS_MKR were already erased or never drawn, and are skipped.
                d = thisBox.prevMarkerPos_dNum(v)
                If (d <> NO_PREVIOUS_MKR) Then
                    ' Clear the old lines for the markers.
                    With thisBox.disp(d)
                        ' The line starts one pixel below the display top so the separator line
                        ' above stays intact.
                        dToppixel = .dispTop_yCoord + 1
                        dBotpixel = .dispBot_yCoord
                        vCoord_pixel = Translate_xEU_to_xCoord(bNum, d, thisBox.prevMarkerPos_xEU(v))
                        ' The line is kept one pixel left of the vertical label column, so it
                        ' never overdraws the column border or the labels.
                        If (vCoord_pixel >= thisBox.vLabelBoxLeft_xCoord) Then
                            vCoord_pixel = thisBox.vLabelBoxLeft_xCoord - 1
                        End If
                        g_form.DrawLine(gEndUser_PEN, vCoord_pixel, dToppixel, vCoord_pixel, dBotpixel)
                    End With
                End If

            Next v
        End If

        If drawNewMarker = TRUE Then

            ' 4 is kRed: red on screen, black on a printer, since Set_gEndUser_PEN maps every
            ' colour other than gray and white to black there.
            Call Set_gEndUser_PEN(4, g_form)
            For v = 0 To thisBox.numMkrs - 1
                mNum = thisBox.markerPos_dNum(v)
                d = mNum
                ' After a new line is drawn, its previous-position slot is cleared. A later erase
                ' pass then skips it unless the mouse handler first copies the current position
                ' into it.
                dToppixel = thisBox.disp(d).dispTop_yCoord + 1
                dBotpixel = thisBox.disp(d).dispBot_yCoord
                vCoord_pixel = Translate_xEU_to_xCoord(bNum, mNum, thisBox.markerPos_xEU(v))
                If (vCoord_pixel >= thisBox.vLabelBoxLeft_xCoord) Then
                    vCoord_pixel = thisBox.vLabelBoxLeft_xCoord - 1
                End If
                g_form.DrawLine(gEndUser_PEN, vCoord_pixel, dToppixel, vCoord_pixel, dBotpixel)
                'Set the previous marker to NO_PREVIOUS_MKR so that it is not cleared again
                'For the next marker at the top screen pixel.
                thisBox.prevMarkerPos_dNum(v) = NO_PREVIOUS_MKR
            Next v
        End If

        'Enable auto-redraw
        Call Set_AutoRedraw_Property(FALSE, g_form)

        Call Set_gEndUser_PEN(kBlack, g_form)
    End Sub
#End Region
    Public Sub METHOD_Form_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        If (DisplayBoxes_Are_Not_Visible(gEndUser_GRAPHICS)) Then Exit Sub

        Dim b As Short

        Dim d As Short
        ' Get key code information.
        Dim KeyCode As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        ' get key code information

        Dim inWhichSmallBox As Short

        inWhichSmallBox = FALSE
        ' When we found which p Click occurred on, do the following for that p Click only.
        For b = 0 To gNumBoxes - 1
            ' Clicks count only between the two label rows of a box. Exit For leaves b at the
            ' first matching box.
            If (X > gBox(b).dispBoxLeft_xCoord And X < gBox(b).dispBoxRight_xCoord And Y < gBox(b).hLowerLabel_Top_yCoord And Y > gBox(b).hUpperLabel_Bot_yCoord) Then
                inWhichSmallBox = TRUE
                Exit For
            End If
        Next b

        ' This part tells whether the p is in one of the small p's.  If not there exits without checking boxes with displays.
        If (inWhichSmallBox = FALSE) Then Exit Sub
        ' Now we are confident that the computer is in one of the p's which has displays.


        ' begin user code
        With gBox(b)
            If (.numDisp <= 0) Then Exit Sub            'nothing to worry about, get out.
            ' Dealing with Markers:
            If (.supportMarkers = FALSE) Then Exit Sub  'hesitate, not using markers.

            ' Set new and old positions for each of the markers.
            For m As Short = 0 To .numMkrs
                ' make the top p the reference point for markers
                'Then, reset the top of the markers currently on the screen to this old postition.
                .prevMarkerPos_dNum(m) = .markerPos_dNum(m)
                ' The current marker positions become the previous ones before new positions are
                ' set, so the erase pass below knows where the old lines are.
                .prevMarkerPos_xEU(m) = .markerPos_xEU(m)
                'Set the new marker position.
                .markerPos_dNum(m) = Int(((Y - .hUpperLabel_Bot_yCoord) / (.hLowerLabel_Top_yCoord - .hUpperLabel_Bot_yCoord)) * .numDisp)

                ' The clicked display is chosen by the click's fraction of the band height.
                ' Example: band 100 to 500, 4 displays, Y = 320 gives (220 / 400) * 4 = 2.2, so
                ' display 2. The result is clamped to an existing display.
                If (.markerPos_dNum(m) < 0) Then .markerPos_dNum(m) = 0

                If (.markerPos_dNum(m) >= .numDisp) Then .markerPos_dNum(m) = .numDisp - 1

                ' g.markerPos_xEU is the marker position relative to the smallest number on the
                ' x-axis (i.e. either time or frequency).
                .markerPos_xEU(m) = Translate_xCoord_to_xEU(b, .markerPos_dNum(m), X)

            Next m

            ' Remove old markers.
            Call Marker_Draw_Line_OneBox(b, FALSE, gBox(b), gEndUser_GRAPHICS)
            ' if the Click occurs multiply times at the same screen pixel and (on the same display point)
            ' then the second time, erases the first markers, displays are not erased!
            ' so we do this again
            Call Marker_Draw_Line_OneBox(b, FALSE, gBox(b), gEndUser_GRAPHICS)

            ' Replot the displays which held the previous markers
            For m As Short = 0 To .numMkrs
                ' The white erase lines cut through grid and trace, so the displays that held the
                ' old markers are redrawn before the new lines go on.
                d = .prevMarkerPos_dNum(m)
                Call Grid_Draw_OneDisp(b, d, gBox(b), gBox(b).disp(d), gEndUser_GRAPHICS)
                Call Plot_FullScreen_OneDisp(b, d, gBox(b), gBox(b).disp(d), gEndUser_GRAPHICS)
            Next m
            Call Marker_Draw_Line_OneBox(b, TRUE, gBox(b), gEndUser_GRAPHICS)
            For d = 0 To .numDisp - 1
                ' Drawing the new marker lines can cover trace pixels, so the data around each
                ' previous marker is replotted afterwards.
                Call Plot_LastMarkerPos_OneDisp(b, d, gBox(b), gBox(b).disp(d), gEndUser_GRAPHICS)
            Next d

            Call Marker_Draw_Text_OneBox(b, gBox(b), gEndUser_GRAPHICS)
        End With
        ' end user code

    End Sub
#Region "has conversion values to convert pixel coordinates to EU and EU to pixel coordinate"
    Public Function Translate_xCoord_to_pointNum(ByVal bNum As Short, ByVal dNum As Short, ByVal xCoord As Short) As Integer

        With gBox(bNum).disp(dNum)
            ' Int rounds down, so a pixel maps to the point at or left of it.
            Translate_xCoord_to_pointNum = Int((xCoord - .dispLeft_xCoord) / .xCoord_Per_ptNum) + .dispLeft_ptNum
        End With

    End Function

    Public Function Translate_xEU_to_xCoord(ByVal bNum As Short, ByVal dNum As Short, ByVal xEU As Double) As Integer

        With gBox(bNum).disp(dNum)
            ' Example: dispLeft_xEU 0, 200 pixels per EU, dispLeft_xCoord 10: xEU 0.5 maps to
            ' pixel 110.
            Translate_xEU_to_xCoord = Int((xEU - .dispLeft_xEU) * .xCoord_Per_xEU) + .dispLeft_xCoord

        End With

    End Function

    Public Function Translate_xEU_to_ptNum(ByVal bNum As Short, ByVal dNum As Short, ByVal xEU As Double) As Integer


        With gBox(bNum).disp(dNum)

            ' The point number is reached through pixels. Example: xEU 0.5 s, left 0, 300 pixels
            ' per s and 0.3 pixels per point (1000 points per s) gives point 500.
            Translate_xEU_to_ptNum = Int((xEU - .dispLeft_xEU) * .xCoord_Per_xEU / .xCoord_Per_ptNum) + .dispLeft_ptNum

        End With

    End Function

    Public Function Translate_xCoord_to_xEU(ByVal bNum As Short, ByVal dNum As Short, ByVal xCoord As Short) As Double
        With gBox(bNum).disp(dNum)
            ' This is the inverse of Translate_xEU_to_xCoord; it divides by xCoord_Per_xEU, which
            ' hScale_SetWithNew_xEU_values_OneDisp keeps away from 0.
            Translate_xCoord_to_xEU = _
            ((xCoord - .dispLeft_xCoord) / .xCoord_Per_xEU) + .dispLeft_xEU
        End With

    End Function
#End Region

#Region "functions for handling gEndUser_PEN."
    Public Sub Set_gEndUser_PEN(ByVal color As Short, ByRef g_form As Graphics)
        ' On a printer only gray, white and black are used; red and blue print as black. On
        ' screen, an unknown colour code leaves the pen colour unchanged.
        If (DrawingTo_PRINTER(g_form)) Then
            If color = kGray Then
                gEndUser_PEN.Color = System.Drawing.Color.Gray
            ElseIf color = kWhite Then
                gEndUser_PEN.Color = System.Drawing.Color.White
            Else
                gEndUser_PEN.Color = System.Drawing.Color.Black
            End If
        End If

        If (DrawingTo_PRINTER(g_form) = FALSE) Then
            If color = kGray Then
                gEndUser_PEN.Color = System.Drawing.Color.Gray
            ElseIf color = kWhite Then
                gEndUser_PEN.Color = System.Drawing.Color.White
            ElseIf color = kRed Then
                gEndUser_PEN.Color = System.Drawing.Color.Red
            ElseIf color = kBlue Then
                gEndUser_PEN.Color = System.Drawing.Color.Blue
            ElseIf color = kBlack Then
                gEndUser_PEN.Color = System.Drawing.Color.Black
            End If
        End If
    End Sub

#End Region

#Region "Redraw Functions"
    Public Sub Box_Clear_AllBoxes(ByRef g_form As Graphics)
        For b As Short = 0 To (gNumBoxes - 1)
            Call Box_Clear_OneBox(b, g_form)
        Next b
    End Sub
    Public Sub Plot_Clear_AllBoxes(ByRef g_form As Graphics)

        For b As Short = 0 To gNumBoxes - 1

            Call Plot_Clear_OneBox(b, g_form)
        Next b
    End Sub

    Public Sub METHOD_hPos_decrement_Click(ByVal bNum As Short)
        'this doubles the screen width 'i.e. compresses the total signal in half.
        If gBox(bNum).numDisp <= 0 Then Exit Sub
        ' The EU width is multiplied by 0.5, so a 2 s wide display shows 1 s.
        Call hScale_StretchScale_OneBox(bNum, 0.5, gEndUser_GRAPHICS)
        Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
    End Sub

    Public Sub METHOD_hPos_increment_Click(ByVal bNum As Short)
        'this decreases the screen width by 1/2.
        If gBox(bNum).numDisp <= 0 Then Exit Sub
        ' The EU width is multiplied by 2, so a 1 s wide display shows 2 s.
        Call hScale_StretchScale_OneBox(bNum, 2, gEndUser_GRAPHICS)
        Call Redraw_OneBox(bNum, gEndUser_GRAPHICS)
    End Sub

    Public Sub METHOD_ChanOpt_Button_Click()
        Open_instruNet_Window_VB(iNetCM_OpenWindow_Network)
    End Sub

    Public Sub METHOD_hPos_scroll_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)
        Dim b As Short
        b = Index
        If gBox(b).numDisp <= 0 Then Exit Sub
        With gBox(b).hPos_scrollObj
            If ValidObject(gBox(b).hPos_scrollObj) = FALSE Then Exit Sub
            If KeyCode = System.Windows.Forms.Keys.D0 Then
                ' Pressing 0 returns the horizontal scroll to its minimum. In a Y-index box that
                ' is the first data point.
                .Value = .Minimum
                Call METHOD_hPos_scroll_Change(b)
            End If
        End With
    End Sub

    Public Sub METHOD_hPos_scroll_Change(ByRef Index As Short)
        Dim d As Short
        Dim ptsPerSec As Double
        Dim numPts As Integer
        Dim firstPt_sec As Double
        If gBox(Index).numDisp <= 0 Then Exit Sub
        Call GetDataParams(Index, TOP_DISPLAY_NUM, ptsPerSec, numPts, firstPt_sec)

        ' With no valid points there is nothing to scroll over; the Y-index start point would
        ' always be 0.
        If numPts = 0 Then Exit Sub

        With gBox(Index)
            If gMethod_hPos_scrollObj_Enabled = FALSE Then Exit Sub
            With .hPos_scrollObj
                If ValidObject(gBox(Index).hPos_scrollObj) Then
                    'If the display is time versus frequency then the following code makes much more sense.
                    If gBox(Index).disp(TOP_DISPLAY_NUM).displayType = kXYDisplay Then

                        Dim newdPos As Double
                        ' In an XY box the horizontal scroll is relative. An arrow click
                        ' (SmallChange 3000 of 30000) gives 0.1, and after the factor of 4 below
                        ' it moves every display by 0.4 of its width.
                        newdPos = (CDbl(.Value - gBox(Index).hPos_scroll_lastValue)) / (.Maximum - .LargeChange + 1 - .Minimum)

                        If (newdPos = 0) Then Exit Sub
                        'check to see if the scroll bar has changed.
                        gBox(Index).hPos_scroll_lastValue = .Value

                        newdPos = newdPos * 4

                        For d = 0 To gBox(Index).numDisp - 1
                            With gBox(Index).disp(d)

                                Dim myDeltaT As Double
                                Dim dispLeft_Hz As Double
                                Dim dispRight_Hz As Double
                                myDeltaT = (.dispWidth_xEU * newdPos)
                                ' .dispLeft_xEU = The leftmost xValue point of display d.
                                dispLeft_Hz = .dispLeft_xEU + myDeltaT
                                dispRight_Hz = .dispRight_xEU + myDeltaT
                                Call hScale_SetWithNew_xEU_values_OneDisp(Index, d, dispLeft_Hz, dispRight_Hz, gEndUser_GRAPHICS)
                            End With
                        Next d
                        Call Redraw_OneBox(Index, gEndUser_GRAPHICS)
                        Exit Sub
                    End If
                    'hPos_scroll applies to Y INDEX DISPLAY all displays together going forward.
                    Dim desiredStartPoint As Integer
                    Dim leftmostPoint As Integer
                    leftmostPoint = gBox(Index).disp(TOP_DISPLAY_NUM).dispLeft_ptNum
                    Dim dispLeft_sec As Double
                    Dim tmp As Double
                    ' In a Y-index box the scroll is absolute: the fraction of the travel selects
                    ' the first point. Value 15000 of 30000 with 1000 valid points starts the view
                    ' at point 500.
                    tmp = (.Value - .Minimum) / (.Maximum - .LargeChange + 1 - .Minimum)
                    gBox(Index).hPos_scroll_lastValue = .Value
                    desiredStartPoint = tmp * numPts
                    If desiredStartPoint < 0 Then desiredStartPoint = 0
                    ' The start point is clamped to the data. A start exactly at numPts is pulled
                    ' back to the last valid point.
                    If desiredStartPoint >= numPts Then desiredStartPoint = numPts - 1
                    ' If the start point is unchanged, the displays and the screen are left alone;
                    ' hPos_scroll_lastValue has already been updated.
                    If leftmostPoint = desiredStartPoint Then Exit Sub

                    dispLeft_sec = desiredStartPoint / ptsPerSec
                    For d = 0 To gBox(Index).numDisp - 1
                        ' Every display takes the top display's width. All displays in a Y-index
                        ' box therefore scroll and stay aligned together.
                        Call hScale_SetWithNew_xEU_values_OneDisp(Index, d, dispLeft_sec, dispLeft_sec + (gBox(Index).disp(TOP_DISPLAY_NUM).dispRight_xEU - gBox(Index).disp(TOP_DISPLAY_NUM).dispLeft_xEU), gEndUser_GRAPHICS)
                    Next d
                    Call Redraw_OneBox(Index, gEndUser_GRAPHICS)
                End If
            End With
        End With
    End Sub

    Public Sub Redraw_AllBoxes(ByRef g_form As Graphics)
        If DisplayBoxes_Are_Not_Visible(g_form) Then Exit Sub
        For b As Short = 0 To gNumBoxes - 1
            Call Redraw_OneBox(b, g_form)
        Next b
    End Sub

    Public Sub Redraw_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)

        If DisplayBoxes_Are_Not_Visible(g_form) Then Exit Sub


        'Replot everything
        Call Box_Clear_OneBox(bNum, g_form)
        ' Order matters: the grid and labels come before the markers and the trace, so the data
        ' line is drawn on top, and the borders are drawn last over everything.
        Call Grid_Draw_OneBox(bNum, g_form)
        Call hScale_DrawLowerLabel_OneBox(bNum, gBox(bNum), g_form)
        Call vScale_DrawLabel_OneBox(bNum, g_form)

        Call Marker_Draw_Line_OneBox(bNum, TRUE, gBox(bNum), g_form)

        Call Marker_Draw_Text_OneBox(bNum, gBox(bNum), g_form)
        Call Plot_FullScreen_OneBox(bNum, g_form)

        Call Borders_Draw_OneBox(bNum, g_form)

    End Sub

    ' the subfunction hScale_SetWithNew_xEU_values_OneDisp holds the information for how to convert between intenal units,
    ' engineering units, and screen pixel units (crtPixels) for the x-axis.

    Public Sub hScale_SetWithNew_xEU_values_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByVal dispLeft_xEU As Double, ByVal dispRight_xEU As Double, ByRef g_form As Graphics)

        ' New version on 10/2000
        'dispLeft_xEU = minimum value of data to be displayed.
        'dispRight_xEU = maximum value of data to be displayed.
        'dispLeft_xEU < g.disp.dispRight_xEU

        If gBox(bNum).numDisp <= dNum Then Exit Sub
        Dim ptsPerXunit As Double, numValidPts As Integer, firstPt_Xunits As Double
        Call GetDataParams(bNum, dNum, ptsPerXunit, numValidPts, firstPt_Xunits)

        With gBox(bNum).disp(dNum)

            ' Callers that need the derived fields recomputed for an unchanged EU range must first
            ' alter .dispLeft_xEU, as Reset_Controls_OneBox does. Otherwise this returns with
            ' xCoord_Per_xEU and the point numbers left as they were.
            If ((.dispLeft_xEU = dispLeft_xEU) And (.dispRight_xEU = dispRight_xEU)) Then Exit Sub
            .dispLeft_xEU = dispLeft_xEU
            .dispRight_xEU = dispRight_xEU
            .dispWidth_xEU = dispRight_xEU - dispLeft_xEU

            ' The ktrace variable is the number of graphics pixels (crtpix's) needed per u unit (of either time or frequency) data.
            .xCoord_Per_xEU = (.dispRight_xCoord - .dispLeft_xCoord) / (.dispRight_xEU - .dispLeft_xEU)
            ' A zero pixel width would make Translate_xCoord_to_xEU divide by zero, so 1 pixel per
            ' EU is used instead.
            If (.xCoord_Per_xEU = 0) Then .xCoord_Per_xEU = 1

            ' Now translate the left and right into point numbers.
            'The number of time or Hertz units per point.
            If (ptsPerXunit = 0) Then EndProgram_iNet("why sRate 0?")
            ' The point numbers depend on the new EU edges, so they are recomputed on every range
            ' change.
            Call hScale_SetPtsPerHscale_OneDisp(bNum, dNum, ptsPerXunit)
            ' This subroutine won't ever change (because we don't zoom during scans, our base unit is pts_hscale is never changed adn can be set once at startup)
            ' but just incase we do use differing sample rates, we will do this each time.

            ' Draws scale of x units under the display.  DON'T ALLOW THIS TO BE CALLED OTHERWISE BY INTENAL SET TO
            ' THIS SUB BY A STATIC DATA SET FUNCTION OTHERWISE YOU GET A LOOP.
            If dNum = TOP_DISPLAY_NUM Then
                ' All displays share the lower horizontal label, which is built from the top
                ' display. Only a change to that display redraws it.
                Call hScale_DrawLowerLabel_OneBox(bNum, gBox(bNum), g_form)
            End If
        End With
    End Sub

    ' This functions holds the information given parameters in terms of graphic points
    ' The number of time or Hertz units per point.
    ' The left edge (x=smallest) and right edge (x=largest) of the display.
    ' The width of the display.
    ' The number of graphic points per point.
    Public Sub hScale_SetPtsPerHscale_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByVal ptsPerXunit_thisDisp As Double)

        ' A rate at or below 1E-30 points per unit is passed to EndProgram_iNet before any point
        ' numbers are formed.
        If ptsPerXunit_thisDisp <= 1.0E-30 Then EndProgram_iNet("bad sRate")

        With gBox(bNum).disp(dNum)
            ' CInt rounds to the nearest point. Example: 0.5 s to 1.5 s at 1000 points per s gives
            ' points 500 to 1500.
            .dispLeft_ptNum = CInt(.dispLeft_xEU * ptsPerXunit_thisDisp)
            .dispRight_ptNum = CInt(.dispRight_xEU * ptsPerXunit_thisDisp)
            ' The width includes both end points: 500 to 1500 is 1001 points. On 300 pixels that
            ' gives about 0.3 pixels per point.
            .dispWidth_numPts = (1 + .dispRight_ptNum - .dispLeft_ptNum)
            ' Just in case we are working with previous version of datar which had sRate variable set to 0
            ' So the next few statements are thus propogated.
            If (.dispWidth_numPts <= 0) Then .dispWidth_numPts = 1
            ' Number of crt pixels per point.
            .xCoord_Per_ptNum = (.dispRight_xCoord - .dispLeft_xCoord) / .dispWidth_numPts

            If (.xCoord_Per_ptNum = 0) Then .xCoord_Per_ptNum = 1
        End With
    End Sub
    Public Sub Marker_Draw_Text_OneBox(ByVal bNum As Short, ByRef thisBox As DispBoxParm, ByRef g_form As Graphics)
        'Disables auto-redraw and clears the old markers first.

        If thisBox.numDisp <= 0 Then Exit Sub

        Dim lastValid_ptNum As Integer
        Dim numPts_current As Integer
        Dim MarkerPos_ptNum As Integer

        Dim m As Short
        Dim d As Short
        Dim dataVal As Single
        Dim latest_titles As String
        Dim firstPt_sec As Double
        Dim ptsPerSec As Double
        ' When updating the actual values, be sure to use the CURRENT scale.
        latest_titles = thisBox.hDispBoxTitle_text
        For m = 0 To thisBox.numMkrs - 1
            'g.markerPos_dNum(m) is a short
            d = thisBox.markerPos_dNum(m)


            ' Find the appropriate datapt.
            MarkerPos_ptNum = Translate_xEU_to_ptNum(bNum, d, thisBox.markerPos_xEU(m))

            'This updates the value of numPts_current and firstPt_sec and ptsPerSec.
            Call GetDataParams(bNum, d, ptsPerSec, numPts_current, firstPt_sec)
            ' With no valid points, lastValid_ptNum is -1. The index below is then clamped to -1,
            ' the range test fails, and the marker value shown is 0.
            lastValid_ptNum = numPts_current - 1


            'make certain it is still in range in case please DON't zoom in or out until the next user scan has acquired fully.
            ' May not be necessary.
            If MarkerPos_ptNum < 0 Then MarkerPos_ptNum = 0
            If (MarkerPos_ptNum > lastValid_ptNum) Then

                MarkerPos_ptNum = lastValid_ptNum
            End If
            ' Non-digitizing displays read their own buffer; digitizing displays read the
            ' channel's buffer in gDigiChan.
            If (MarkerPos_ptNum <= lastValid_ptNum) And (MarkerPos_ptNum >= 0) Then
                ' if not a digitize channel :
                If (thisBox.disp(d).cNum = NO_DIGI_CHAN) Then
                    ' this function gets the marker value directly from the data.
                    dataVal = thisBox.disp(d).dataArrayY.data(MarkerPos_ptNum)
                Else
                    dataVal = gDigiChan(thisBox.disp(d).cNum).dataArrayY.data(MarkerPos_ptNum)
                End If
            Else
                dataVal = 0
            End If
            ' The stored value is a Single read from the data, so it keeps only Single precision.
            thisBox.disp(d).valueAtMarker_yEU(m) = dataVal
            'Update the actual values first
            If thisBox.supportMarkers = TRUE Then
                ' Each marker adds "name = {x, y}" after the box title, using the display the
                ' marker sits on.
                latest_titles = latest_titles _
                                & "         " & thisBox.disp(d).name & " = {" _
                                & NumToStr(thisBox.markerPos_xEU(m)) & ", " _
                                & NumToStr(thisBox.disp(d).valueAtMarker_yEU(m)) & "}"
            End If
        Next m
        ' disable auto-redraw and clear the old labels first
        Call Set_AutoRedraw_Property(TRUE, g_form)


        ' clear the old marker labels:
        With thisBox
            ' The whole title row above the upper label line is cleared before the new text is
            ' drawn.
            Call Clear_Rectangle( _
            .dispBoxLeft_xCoord + 1, .dispBoxTop_yCoord + 1, _
            .dispBoxRight_xCoord - 1, .hUpperLabel_Bot_yCoord - 1, g_form)

        End With


        ' now creates text in the lower hUpperLable_Bot_yCoord label space
        Call Set_gEndUser_PEN(kBlack, g_form)

        Dim TextOrigin As Point
        TextOrigin.X = thisBox.dispBoxLeft_xCoord + CrtPix_to_GraphicsPix(5, g_form)
        TextOrigin.Y = thisBox.dispBoxTop_yCoord + vSPACE_yPix(g_form)

        Call g_form.DrawString(latest_titles, gEndUser_FONT, Brushes.Black, TextOrigin.X, TextOrigin.Y)

        ' re-enable auto-redraw at the end of drawing marker labels
        Call Set_AutoRedraw_Property(FALSE, g_form)


    End Sub

    ' This function gets the key data parameters including
    ' firstPt_sec is the time at the fist point of the data.
    ' ptsPerSec is the number of time
    ' or hertzPerPt is the number of Hertz per
    Public Sub GetDataParams(ByVal bNum As Short, ByVal dNum As Short, ByRef ptsPerXunit As Double, ByRef numValidPts As Integer, ByRef firstPt_Xunits As Double)
        'This updates the value of numPts_current and firstPt_sec and sRate.
        With gBox(bNum).disp(dNum)
            ' NO_DIGI_CHAN marks a display with its own data arrays; every other cNum indexes
            ' gDigiChan.
            If (.cNum = NO_DIGI_CHAN) Then    'if this is not a digitize channel.
                numValidPts = .dataArrayY.numValidPts
                ptsPerXunit = .dataArrayY.ptsPerXunit
                firstPt_Xunits = .dataArrayY.firstPt_Xunits
            Else
                numValidPts = gDigiChan(.cNum).dataArrayY.numValidPts
                ptsPerXunit = gDigiChan(.cNum).dataArrayY.ptsPerXunit
                firstPt_Xunits = gDigiChan(.cNum).dataArrayY.firstPt_Xunits
            End If
        End With
    End Sub

    Public Sub Reset_Controls_AllBoxes(ByRef thingsToReset As Short, ByRef g_form As Graphics)
        'Reset certain quantities in terms of scale
        If DisplayBoxes_Are_Not_Visible(g_form) Then Exit Sub
        For b As Short = 0 To gNumBoxes - 1
            Call Reset_Controls_OneBox(b, gBox(b), thingsToReset, g_form)
        Next b
    End Sub

    Public Sub Plot_FullScreen_AllBoxes(ByRef g_form As Graphics)
        For b As Short = 0 To gNumBoxes - 1
            Call Plot_FullScreen_OneBox(b, g_form)
        Next b
    End Sub

    Public Sub Grid_Draw_AllBoxes(ByRef g_form As Graphics)
        For b As Short = 0 To gNumBoxes - 1
            Call Grid_Draw_OneBox(b, g_form)
        Next b
    End Sub

    Public Sub vScale_DrawLabel_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        For d As Short = 0 To gBox(bNum).numDisp - 1
            Call vScale_DrawLabel_OneDisp(bNum, d, gBox(bNum).disp(d), g_form)
        Next d
    End Sub
    Public Sub Borders_Draw_AllBoxes(ByRef g_form As Graphics)
        For b As Short = 0 To gNumBoxes - 1
            Call Borders_Draw_OneBox(b, g_form)
        Next b
    End Sub

    Public Sub Initialize_instruNet_Displays(ByRef endUser_Class As EndUser_Window, ByRef endUser_form As Form)
        ' A second call while gWeHaveInitializedDisplays is TRUE only shows the message.
        ' Close_instruNet_Displays sets it back to FALSE, so a later call initializes again.
        If IsNothing(gWeHaveInitializedDisplays) Then
            gWeHaveInitializedDisplays = TRUE
        Else
            If (gWeHaveInitializedDisplays = TRUE) Then
                MsgBox("Only call Initialize_instruNet_MAIN() once per Application launch.")
                Exit Sub
            ElseIf gWeHaveInitializedDisplays = FALSE Then
                gWeHaveInitializedDisplays = TRUE
            End If
        End If

        gEndUser_FORM = endUser_form
        ' This Graphics object's identity is what DrawingTo_PRINTER tests. Any other Graphics
        ' passed to the drawing routines is treated as a printer page.
        gEndUser_GRAPHICS = gEndUser_FORM.CreateGraphics()
        gEndUser_PEN = New Pen(Color.Black, 1.0)
        gEndUser_FONT = New Font("Arial", 10)

        ' Both flags must be TRUE, or the scroll change handlers return without acting.
        gMethod_vPos_scrollObj_Enabled = TRUE 'Prepare to have code below listen to itself.
        gMethod_hPos_scrollObj_Enabled = TRUE
        gReturnStr = vbCrLf
        gEndUser_CLASS = endUser_Class

    End Sub


    Public Sub Close_instruNet_Displays()
        gWeHaveInitializedDisplays = FALSE
        If Not IsNothing(gEndUser_PEN) Then
            gEndUser_PEN.Dispose()
        End If
        If Not IsNothing(gEndUser_FONT) Then
            gEndUser_FONT.Dispose()
        End If
        If Not IsNothing(gEndUser_GRAPHICS) Then
            gEndUser_GRAPHICS.Dispose()
        End If
    End Sub
    Public Sub Marker_Draw_Line_AllBoxes(ByRef g_form As Graphics)
        For b As Short = 0 To gNumBoxes - 1
            Call Marker_Draw_Line_OneBox(b, TRUE, gBox(b), g_form)
        Next b
    End Sub

    Public Sub Marker_Draw_Text_AllBoxes(ByRef g_form As Graphics)
        For b As Short = 0 To gNumBoxes - 1
            Call Marker_Draw_Text_OneBox(b, gBox(b), g_form)
        Next b
    End Sub
#End Region

#Region "Printing"
    Public Sub METHOD_Print_Screen_Button()
        Dim pf As New PrintForm()
        pf.Print(gEndUser_FORM)
    End Sub

    Public Sub METHOD_Print_All_DisplayBoxes_Button()

        Try
            ' Print pages are produced one box per page. This counter selects the box for each
            ' PrintPage call and must start at 0.
            gNextDisplayBoxToPrint_bNum = 0

            'Draws the first box, thereby starting the recursive process of drawing all the boxes.
            Dim pd As New Printing.PrintDocument()
            AddHandler pd.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf Draw_OneDisplayBox_To_PRINTER)


            ' Landscape and 50-hundredths-of-an-inch margins are applied only on the first print;
            ' later prints reuse printPageSettings.
            If printingForFirstTime = True Then
                printPageSettings.Landscape = True
                ' Set margins
                Dim marg As New System.Drawing.Printing.Margins(50, 50, 50, 50)
                printPageSettings.Margins = marg
                printingForFirstTime = False
            End If

            pd.DefaultPageSettings = printPageSettings

            Dim pdp As New PrintDialog
            pdp.Document = pd

            Dim result As System.Windows.Forms.DialogResult
            result = pdp.ShowDialog()
            If result = Windows.Forms.DialogResult.OK Then
                pd.Print()
            End If


        Catch ex As Exception
            MessageBox.Show("There is a printing problem.  ", ex.ToString)
        End Try
    End Sub

    Public Sub Draw_OneDisplayBox_To_PRINTER(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs)

        Dim b As Short
        If gNextDisplayBoxToPrint_bNum < gNumBoxes Then
            b = gNextDisplayBoxToPrint_bNum

            'Writes the Date and time of the action.
            Dim g_form As Graphics
            g_form = ev.Graphics
            ' Layout is computed in device pixels, which matches the DPI scaling in
            ' CrtPix_to_GraphicsPix.
            g_form.PageUnit = Drawing.GraphicsUnit.Pixel

            Dim Plot_Boundaries As RectangleF

            Dim TimeStr As String
            Dim dateLineHeight As Integer
            Const MARGIN As Integer = 2

            ' Set up a string for a date and header for the top of a page of data.
            Dim SizeOfDateTitle As SizeF
            TimeStr = VB6.Format(Today, "Long Date") & ", " & VB6.Format(TimeOfDay, "hh:mm:ss AMPM") & ", Page #" & Str(b + 1)
            ' MarginBounds is in hundredths of an inch, so multiplying by 0.01 and the DPI gives
            ' pixels. At 600 DPI a 50 margin plus the 2 extra gives 312 pixels.
            Dim Bounds As New RectangleF((ev.MarginBounds.Left + MARGIN) * 0.01 * g_form.DpiX, (ev.MarginBounds.Top + MARGIN) * 0.01 * g_form.DpiY, (ev.MarginBounds.Width - (MARGIN * 2)) * 0.01 * g_form.DpiX, (ev.MarginBounds.Height - (MARGIN * 2)) * 0.01 * g_form.DpiY)
            Dim ScaleFactor As Double
            ScaleFactor = 1.5
            SizeOfDateTitle = g_form.MeasureString(TimeStr, gEndUser_FONT)
            ' A strip 1.5 times the date text height is reserved below the plot for the date line.
            dateLineHeight = ScaleFactor * (SizeOfDateTitle.Height)
            Plot_Boundaries = New System.Drawing.RectangleF(Bounds.Left, Bounds.Top, Bounds.Width, Bounds.Height - dateLineHeight)
            ' Prints one picture per page holding possibly multiple displays.
            Call DisplayBox_Calculate_Given_EnclosingRect(b, Plot_Boundaries, g_form)
            Call DisplayBox_Calculate_Enclosed_Displays(b, g_form)
            Call Redraw_OneBox(b, g_form)
            g_form.DrawString(TimeStr, gEndUser_FONT, Brushes.Black, Bounds.Left + CrtPix_to_GraphicsPix(2, g_form), Bounds.Bottom - (dateLineHeight * 0.1))
            ' The screen layout is rebuilt after the page is drawn. The printed page's coordinates
            ' must not stay in gBox, or the screen would be drawn at page positions.
            Call DisplayBox_Calculate_DisplayBox_And_All_Displays(b, gEndUser_GRAPHICS)
        End If

        gNextDisplayBoxToPrint_bNum = gNextDisplayBoxToPrint_bNum + 1
        ' Pages continue until every box has been printed; a counter beyond gNumBoxes draws
        ' nothing.
        ev.HasMorePages = IIf(gNextDisplayBoxToPrint_bNum < gNumBoxes, TRUE, FALSE)

    End Sub

    ''' <summary>
    ''' Any Graphics other than gEndUser_GRAPHICS, not only a printer page, gets printer pen widths,
    ''' colours and pixel scaling.
    ''' </summary>
    Public Function DrawingTo_PRINTER(ByRef g_form As Graphics) As Boolean
        ' We need to find out whether we are drawing for the screen display or a printer.
        ' Do we always need to check if we are drawing to the screen or printer
        'Comment:  Advantage, would be one less varible to keep track of.
        DrawingTo_PRINTER = IIf(g_form.Equals(gEndUser_GRAPHICS), FALSE, TRUE)
    End Function
#End Region

#Region "plot a segment of data."
    Public Sub Plot_Segment_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByVal first_ptNum As Integer, ByVal last_ptNum As Integer, ByRef g_form As Graphics)
        'first_ptNum is the index of the first point
        'last_ptNum is the index of the last point

        Dim isXYDisplay As Short = (thisDisp.displayType = kXYDisplay)
        ' isXYDisplay holds -1 or 0, because a True comparison stored in a Short is -1. The
        ' bitwise Not used with the ellipse test therefore yields 0 or -1, and combines correctly
        ' with And.
        If thisBox.numDisp <= 0 Then Exit Sub
        Dim numPts_current As Integer
        Dim firstPt_sec As Double
        Dim ptsPerSec As Double
        Call GetDataParams(bNum, dNum, ptsPerSec, numPts_current, firstPt_sec)

            Dim maxIndex As Integer = numPts_current - 1

            If (first_ptNum > maxIndex) Then
                Exit Sub
            End If
            If (first_ptNum > last_ptNum) Then Exit Sub
            ' The following one is the number of Crt screen pixels which I won't put lines connecting for speed reasons.
            ' It helps show distinct points by looking at it.
            Dim TO_PIX_RADIUS As Integer = CrtPix_to_GraphicsPix(2, g_form)

            'Disable auto-redraw and the old labels first.
            Call Set_AutoRedraw_Property(TRUE, g_form)

            'The relevant pen size will either be thin or thick depending on the case.
            Call Set_gEndUser_PEN(kBlue, g_form)  ' kBlue or kRed

            Dim xCoord, yCoord, pointStep, ptIndex As Integer
            Dim xEUData, yEUData As Single
            Dim prev_xCoord, prev_yCoord As Integer
            Dim havePreviousPoint As Short

            'If the display is time versus frequency then this is the relevant indexing structure.
            With thisDisp
                'final.dispLeft_ptNum is the actual leftmost point to display while
                'dev.final.First_ptNum is the actual first point to look at.
                If (.displayType = kYindexDisplay) Then
                    'This is the case where the leftmost point may be cut off by the screen.
                    If (first_ptNum < .dispLeft_ptNum) Then first_ptNum = .dispLeft_ptNum
                    If (last_ptNum > .dispRight_ptNum) Then last_ptNum = .dispRight_ptNum
                End If

                ' last_ptNum is clamped to the valid points, whatever range the caller asked for.
                If (last_ptNum > numPts_current - 1) Then last_ptNum = numPts_current - 1
                ' Starting one point before first_ptNum joins a partial redraw to the trace
                ' already on screen. For long Y-index displays only every pointStep-th point is
                ' drawn: 10000 points gives a step of 5, about 2000 segments. XY displays draw
                ' every point.
                If (first_ptNum <= last_ptNum) Then

                    ' This part draws the movement of the screen  more acutely.
                    ' mimics the old plot segment routine but in this case the DigitizeChannel data array.
                    ' This could probably be made more efficient by just treating it as if there was no
                    ' scaling factor for the digitizing channel.
                    If (first_ptNum > 0) Then first_ptNum = first_ptNum - 1
                    ' realized last_ptNum doesn't need to go past numPts_current-1 because it is just used as a
                    ' loop bound.
                    havePreviousPoint = 0
                    ' For long time displays only every n-th point is drawn.
                    pointStep = IIf(isXYDisplay, 1, Int(thisDisp.dispWidth_numPts / 2048) + 1)

                    ' A half-width pen is used on a printer, and the full-width pen is restored
                    ' after plotting.
                    If (DrawingTo_PRINTER(g_form)) Then
                        gEndUser_PEN.Width = 0.5F
                    Else
                        gEndUser_PEN.Width = 1.0F
                    End If

                    ' yCoord = calculated Crt-pix location based on scale and position in the y direction.
                    'xCoord = calculated Crt-pix location based on scale and position in the x direction.

                    For ptIndex = first_ptNum To last_ptNum Step pointStep
                        If (thisDisp.cNum = NO_DIGI_CHAN) Then
                            yEUData = thisDisp.dataArrayY.data(ptIndex)
                        Else
                            yEUData = gDigiChan(thisDisp.cNum).dataArrayY.data(ptIndex)
                        End If

                        ' y is mapped with the offsets from vScale_SetWithNew_yEU_values_OneDisp.
                        ' The result is then kept one pixel inside the display's top and bottom
                        ' lines, so out-of-range data does not draw over the borders.
                        yCoord = (yEUData + thisDisp.plotOffset_yEU) * thisDisp.yCoord_Per_yEU
                        If (yCoord < thisDisp.dispTop_yCoord) Then yCoord = thisDisp.dispTop_yCoord + 1
                        'Since Visual basic has reverse_y axis i.e. larger values are closer to the top, change it here.
                        If (yCoord > thisDisp.dispBot_yCoord) Then yCoord = thisDisp.dispBot_yCoord - 1

                        ' For a digitizing channel, the x values come from the Y data of the next
                        ' channel, cNum + 1. For other displays they come from the display's own
                        ' dataArrayX.
                        If (isXYDisplay) Then
                            If (thisDisp.cNum = NO_DIGI_CHAN) Then
                                xEUData = thisDisp.dataArrayX.data(ptIndex)
                            Else
                                xEUData = gDigiChan(thisDisp.cNum + 1).dataArrayY.data(ptIndex)
                            End If
                            xCoord = ((xEUData - thisDisp.dispLeft_xEU) * thisDisp.xCoord_Per_xEU) + thisDisp.dispLeft_xCoord
                            If (xCoord < thisDisp.dispLeft_xCoord) Then xCoord = thisDisp.dispLeft_xCoord + 1
                            If (xCoord > thisDisp.dispRight_xCoord) Then xCoord = thisDisp.dispRight_xCoord - 1

                        Else        ' type nonDigitizeconndxThischannel
                            ' Y-index displays place points by point number, relative to the
                            ' display's left point.
                            xCoord = ((ptIndex - thisDisp.dispLeft_ptNum) * thisDisp.xCoord_Per_ptNum) + thisDisp.dispLeft_xCoord
                        End If

                        'The "prev" variables exist from the last time this section of code was called
                        'It doesn't plot the first point, just the line made between the current and the previous Points.
                        If (havePreviousPoint) Then
                            ' The line runs from the previous point to this one, in DrawLine's
                            ' (x1, y1, x2, y2) order.
                            g_form.DrawLine(gEndUser_PEN, prev_xCoord, prev_yCoord, xCoord, yCoord)
                            'Draw ellipses around the distinct points.
                            If ((thisDisp.dispWidth_numPts <= 64) And Not isXYDisplay) Then
                                ' Circles mark individual samples only when the display spans 64
                                ' points or fewer, and never on XY displays.
                                g_form.DrawEllipse(gEndUser_PEN, xCoord - TO_PIX_RADIUS, yCoord - TO_PIX_RADIUS, TO_PIX_RADIUS * 2, TO_PIX_RADIUS * 2)
                            End If
                        Else
                            ' The first point only seeds the previous position; lines start from
                            ' the second point.
                            havePreviousPoint = TRUE
                        End If

                        prev_xCoord = xCoord
                        prev_yCoord = yCoord
                    Next ptIndex
                End If
            End With
            ' Must reset the current foreColor back to the gEndUser_Black in gEndUser_FORM
            Call Set_gEndUser_PEN(kBlack, g_form)
            'returning width to mormal
            gEndUser_PEN.Width = 1.0F
            'Enable auto-redraw and clears the old markers first.
            Call Set_AutoRedraw_Property(FALSE, g_form)


    End Sub
#End Region

#Region "Plots last two marker positions."
    Public Sub Plot_LastMarkerPos_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByRef g_form As Graphics)
        'Redraw the piece of data just under the marker on top of the previous marker.
        If (thisBox.numDisp <= 0) Then Exit Sub
        Dim m As Short
        For m = 0 To thisBox.numMkrs
            If thisBox.prevMarkerPos_dNum(m) = dNum Then
                Dim disp_ptNum As Integer
                disp_ptNum = Translate_xEU_to_ptNum(bNum, dNum, thisBox.prevMarkerPos_xEU(m))
                ' Three points either side of the old marker position are replotted, covering the
                ' trace pixels erased with the white marker line.
                Call Plot_Segment_OneDisp(bNum, dNum, thisBox, thisDisp, disp_ptNum - 3, disp_ptNum + 3, g_form)
            End If
        Next m

    End Sub
    Public Sub Plot_FullScreen_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByRef g_form As Graphics)
        Dim first_ptNum As Integer
        Dim last_ptNum As Integer

        ' XY points are not ordered by x, so every valid point is drawn and the clamping in
        ' Plot_Segment_OneDisp limits them to the display. Y-index displays draw only the visible
        ' point range.
        If (thisDisp.displayType = kXYDisplay) Then
            Dim d As Double, i As Integer, ptsPerSec As Double
            ' Get the full screen of data and layout boundaries
            Call GetDataParams(bNum, dNum, ptsPerSec, i, d)
            first_ptNum = 0
            last_ptNum = i - 1
        Else
            first_ptNum = thisDisp.dispLeft_ptNum
            last_ptNum = thisDisp.dispRight_ptNum
        End If

        Call Plot_Segment_OneDisp(bNum, dNum, thisBox, thisDisp, first_ptNum, last_ptNum, g_form)


    End Sub

#End Region
#Region "Divide g_form into x Smaller Grid Boxes"
    'Colors must be initialized in InitializeGlobalVariables before
    Public Sub Grid_Draw_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)

        For d As Short = 0 To gBox(bNum).numDisp - 1
            Call Grid_Draw_OneDisp(bNum, d, gBox(bNum), gBox(bNum).disp(d), g_form)
        Next d
    End Sub
    Public Sub Plot_FullScreen_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        For d As Short = 0 To gBox(bNum).numDisp - 1
            Call Plot_FullScreen_OneDisp(bNum, d, gBox(bNum), gBox(bNum).disp(d), g_form)
        Next d
    End Sub
#End Region
#Region "drawing grids"
    Public Sub Grid_Draw_OneDisp(ByVal bNum As Short, ByVal dNum As Short, ByRef thisBox As DispBoxParm, ByRef thisDisp As DispParm, ByRef g_form As Graphics)
        If (thisBox.numDisp <= 0) Then Exit Sub 'nothing to draw.
        ' With showGrid FALSE, neither lines nor ticks are drawn.
        If (thisDisp.showGrid = FALSE) Then Exit Sub 'A decision by the programmer not to put a grid inside.

        'Disable auto-redraw and clear the old markers first
        Call Set_AutoRedraw_Property(TRUE, g_form)

        Call Set_gEndUser_PEN(kGray, g_form)
        ' Printed grid lines use a half-width pen, so they stay thin at printer resolution.
        If (DrawingTo_PRINTER(g_form)) Then
            gEndUser_PEN.Width = 0.5F
        Else
            gEndUser_PEN.Width = 1.0F
        End If
        '******************************************************
        With thisDisp


            Dim ticksPerGrid_vert_calc As Integer, ticksPerGrid_horiz_calc As Integer
            Dim distBetTicks_vert_g As Double, distBetTicks_horiz_g As Double
            Dim crtPix_tickHeight_g As Integer, crtPix_AxisLineDiam_g As Integer
            Dim TickVerticalPositionCrtLine1 As Integer, TickVerticalPositionCrtLine2 As Integer
            Dim CrtLowerTickPixelAxis_g As Integer, BoxUpperHorizontalPosition_g As Integer
            Dim TickPositionFromLeft_g As Integer    ' Another way to view this is as which horizontal border line is it parallel to best.
            Dim horizPartIndex As Integer, tickHorizontalPosition_g As Double, tickHorizontalPosition_int_g As Integer


            ' START VERTICAL BORDER DRAWING SECTION
            ' Rather than go by every vertical grid line i.e. one from the top of the screen to the bottom at a constant Horizontal position,
            ' the practice is now to go by a horizonal row above one grid line and below the next.
            Dim verticalPartIndex As Integer
            For verticalPartIndex = 1 To .numGridLines_horiz_calc

                ' The vertical location where we should be ready to draw the next grid line which is parallel to the axis.
                BoxUpperHorizontalPosition_g = .gridHeight_yCoord * verticalPartIndex + .dispTop_yCoord

                ' After checking the vertical increment to move on screen, we Do the following:
                ' Draw a pair of lines centered about the point BoxUpperHorizontalPosition_g,
                'Every inc_ches with ticks.
                If verticalPartIndex = Int(.numGridLines_horiz_calc / 2) + 1 Then
                    ' draws the ticks every (ticksPerGrid_horiz_calc+1) pixels.
                    ticksPerGrid_horiz_calc = (.numGridLines_vert_calc + 1) * (.ticksPerGrid_horiz_calc + 1)
                    ' Ticks are drawn only along the middle horizontal grid line. Each one runs
                    ' from 2 screen pixels above the line to 4 below it.
                    crtPix_AxisLineDiam_g = CrtPix_to_GraphicsPix(2, g_form)
                    TickVerticalPositionCrtLine1 = BoxUpperHorizontalPosition_g - crtPix_AxisLineDiam_g
                    TickVerticalPositionCrtLine2 = BoxUpperHorizontalPosition_g + crtPix_AxisLineDiam_g + CrtPix_to_GraphicsPix(2, g_form)

                    'Determines how far away the teeth are from one another.
                    distBetTicks_horiz_g = (.dispRight_xCoord - .dispLeft_xCoord) / ticksPerGrid_horiz_calc

                    'Draws the horizontal ticks mark in parallel with the x-axis.
                    For horizPartIndex = 1 To ticksPerGrid_horiz_calc - 1
                        ' Determines how far away the teeth are from the left side of the box.
                        tickHorizontalPosition_g = distBetTicks_horiz_g * horizPartIndex
                        ' The full width is split into (vertical lines + 1) * (ticks + 1) parts.
                        ' With 5 lines and 3 ticks that is 24 parts, drawing 23 ticks, four per
                        ' grid cell.
                        tickHorizontalPosition_int_g = tickHorizontalPosition_g + .dispLeft_xCoord

                        'the distances as vertical pixels on the screen
                        g_form.DrawLine(gEndUser_PEN, tickHorizontalPosition_int_g, TickVerticalPositionCrtLine1, tickHorizontalPosition_int_g, TickVerticalPositionCrtLine2)
                    Next horizPartIndex
                End If

                ' Along the top of each main left Click vertical grid line is where we now want to draw a horizon Line Parallel to the zero axis.
                ' Draws the vertical movement of the screen.
                g_form.DrawLine(gEndUser_PEN, thisDisp.dispLeft_xCoord, BoxUpperHorizontalPosition_g, thisDisp.dispRight_xCoord, BoxUpperHorizontalPosition_g)

            Next verticalPartIndex

            ' START HORIZONTAL BORDER DRAWING SECTION
            Dim horizLineIndex As Integer

            For horizLineIndex = 1 To .numGridLines_vert_calc

                ' From the set left ,  defines the Horizontal position to turn horizontally set by the grid width.
                ' The vertical location where we should be ready to draw the next grid line which is parallel to the axis.
                TickPositionFromLeft_g = .gridWidth_xCoord * horizLineIndex + .dispLeft_xCoord

                'If the current x pixel is equal to the one halfway along the screen
                'then we want to draw a set of ticks.
                If horizLineIndex = Int(.numGridLines_vert_calc / 2) + 1 Then
                    ' Same scheme on the middle vertical grid line: (horizontal lines + 1) *
                    ' (ticks + 1) parts over the full height.
                    ticksPerGrid_vert_calc = (.numGridLines_horiz_calc + 1) * (.ticksPerGrid_vert_calc + 1)

                    'The full width of the line.
                    crtPix_AxisLineDiam_g = CrtPix_to_GraphicsPix(2, g_form)
                    'X pixel position marking the left side of both the tick and the grid horizontal line for each of the two grid lines.
                    CrtLowerTickPixelAxis_g = TickPositionFromLeft_g - crtPix_AxisLineDiam_g
                    crtPix_tickHeight_g = TickPositionFromLeft_g + crtPix_AxisLineDiam_g + CrtPix_to_GraphicsPix(2, g_form)

                    'Determines how far away the teeth are from one another.
                    distBetTicks_vert_g = (.dispBot_yCoord - .dispTop_yCoord) / ticksPerGrid_vert_calc

                    'Draws the individual ticks in parallel with the y-axis.


                    Dim vertPartIndex As Integer
                    For vertPartIndex = 1 To ticksPerGrid_vert_calc - 1
                        ' Determines how far away the teeth are from the top of the box.
                        Dim tickVerticalPosition_g As Double, tickVerticalPosition_int_g As Integer
                        tickVerticalPosition_g = distBetTicks_vert_g * vertPartIndex
                        tickVerticalPosition_int_g = tickVerticalPosition_g + .dispTop_yCoord

                        'the horizontal positions of the ticks on the left side of the drawing
                        g_form.DrawLine(gEndUser_PEN, CrtLowerTickPixelAxis_g, tickVerticalPosition_int_g, crtPix_tickHeight_g, tickVerticalPosition_int_g)
                    Next vertPartIndex
                End If

                'Draws the horizontally parallel grid lines to the y-axis.

                g_form.DrawLine(gEndUser_PEN, TickPositionFromLeft_g, .dispTop_yCoord, TickPositionFromLeft_g, .dispBot_yCoord)

            Next horizLineIndex

        End With
        '******************************************************

        'sets the pen back to The drawing pen  color and width (just black and thin)
        Call Set_gEndUser_PEN(kBlack, g_form)
        gEndUser_PEN.Width = 1.0F
        'Enable auto-redraw and clear the old markers first
        Call Set_AutoRedraw_Property(FALSE, g_form)

    End Sub
#End Region
#Region "adds the displaybox and creates the boundaries for the new displays."
    Public Sub hScale_DrawLowerLabel_OneBox(ByVal bNum As Short, ByRef thisBox As DispBoxParm, ByRef g_form As Graphics)
        Dim h_space As Short = CrtPix_to_GraphicsPix(4, g_form)

        If thisBox.numDisp <= 0 Then Exit Sub
        ' disable auto-redraw and clear the old labels first
        Call Set_AutoRedraw_Property(TRUE, g_form)
        ' Clear_Rectangle sorts the corners, so the lower label row is cleared even though the
        ' bottom edge is passed first.
        Call Clear_Rectangle(thisBox.dispBoxLeft_xCoord + 1, _
        thisBox.dispBoxBot_yCoord - 1, _
        thisBox.dispBoxRight_xCoord - 1, _
        thisBox.hLowerLabel_Top_yCoord + 1, g_form)

        With thisBox
            ' last horizontal Position of the Next label to left a bit.
            Dim x_left_bound_label As Integer
            ' x_left_bound_label tracks the right end of the last label drawn, and starts left of
            ' the box so the first label is never pushed right.
            x_left_bound_label = 0 - h_space * 2 + .dispBoxLeft_xCoord
            Dim x_g As Integer, y_g As Integer
            ' Draws the individual labels for the hScale below the bottom horizontal grid.
            Call Set_gEndUser_PEN(kBlack, g_form)
            For d As Integer = 0 To .disp(TOP_DISPLAY_NUM).numGridLines_vert_calc + 1
                ' We only need to find out where to clear for the top disp, because they are all the same for
                ' the bottom part of the boxes.
                Dim counter_label_xCoord As Double, counter_label_x_g As Integer
                Dim counter_label_dataValue As Double
                '****************************************************
                'Setting the text and the value of every vertical scale offset
                'This text has nothing to do with the data values from the files.
                Dim counter_label_text As String
                ' The labels follow the top display's grid spacing, and their values come from
                ' display 0's x scale.
                counter_label_xCoord = .disp(TOP_DISPLAY_NUM).gridWidth_xCoord * d + .dispBoxLeft_xCoord
                counter_label_x_g = counter_label_xCoord
                counter_label_dataValue = _
                ((counter_label_xCoord - .disp(0).dispLeft_xCoord) / .disp(0).xCoord_Per_xEU) + .disp(0).dispLeft_xEU
                'Makes sure that the increment is greater than one tenth.
                If .disp(0).dispWidth_xEU > 0.1 Then counter_label_dataValue = Int(counter_label_dataValue * 1000 + 0.5) / 1000
                counter_label_text = NumToStr(counter_label_dataValue)

                'Draws all the vertical labels for both types of graphs.
                Dim text_size As SizeF
                Dim text_width_g As Integer
                text_size = g_form.MeasureString(counter_label_text, gEndUser_FONT)
                text_width_g = text_size.Width
                ' The first label is left-aligned just inside the box; the others are centred on
                ' their grid line.
                If (d = 0) Then
                    x_g = counter_label_x_g + h_space
                Else
                    x_g = (counter_label_x_g - text_width_g / 2)
                End If

                ' A label that would overlap the previous one is moved right. If that puts it more
                ' than h_space + 1 pixels past its grid line, it is skipped.
                If (x_g < x_left_bound_label + h_space * 3) Then x_g = x_left_bound_label + h_space * 3
                If x_g > counter_label_x_g + h_space + 1 Then GoTo skip_it
                y_g = (.hLowerLabel_Top_yCoord + vSPACE_yPix(g_form))
                x_left_bound_label = x_g + text_width_g


                'Display the Scale Text in the middle and above it at right.
                'Depending on the screen pixel, offsets the text to the left of x.
                'At this point the screen pixel and the x-value text (i.e. string called counter_label_text ) are matched into the screen.
                Dim TextOrigin As Point
                TextOrigin.X = x_g
                TextOrigin.Y = y_g
                Call g_form.DrawString(counter_label_text, gEndUser_FONT, Brushes.Black, TextOrigin.X, TextOrigin.Y)

skip_it:
            Next d
        End With
        ' re-enable auto-redraw at the end of drawing marker labels
        Call Set_AutoRedraw_Property(FALSE, g_form)
    End Sub
#End Region
#Region "Translates to pixels."
    ''' <summary>
    ''' On a printer one screen pixel is taken as 1/72 inch. At 600 DPI, 2 screen pixels become
    ''' 16.7, which is stored as 17. The result is never below 1.
    ''' </summary>
    Public Function CrtPix_to_GraphicsPix(ByVal crtPixels As Single, ByRef g_form As Graphics) As Integer

        ' The reason this function is necessary is that when printing the grahic image of the display onto the printer
        '  paper, what was constant thickness before (since the screen was output rather than a printer) now
        ' 'is very fat if we transfer it lineraly.  Therefore, we must convert back into pixels of the display.
        'Here we take an argument of the form crtPixels and convert to g_form pixels
        If DrawingTo_PRINTER(g_form) Then
            ' dividing by meant to be equivalent dividing by inches to get the pixels/inch count.
            CrtPix_to_GraphicsPix = g_form.DpiX * crtPixels / 72
        Else
            CrtPix_to_GraphicsPix = crtPixels
        End If
        'Makes sure that at least one on the graphics pixel.
        If CrtPix_to_GraphicsPix < 1 Then CrtPix_to_GraphicsPix = 1

    End Function

    Public Sub Borders_Draw_OneBox(ByVal bNum As Short, ByRef g_form As Graphics)
        '****************************************
        ' This function creates the lines used to distinguish between different things which may have once used to be in a half inch square box.
        Call Set_gEndUser_PEN(kBlack, g_form)

        With gBox(bNum)
            'Disable auto-redraw and clear the old markers first
            Call Set_AutoRedraw_Property(TRUE, g_form)

            ' drawing the lines along the entire left colum of the display picture

            g_form.DrawLine(gEndUser_PEN, .dispBoxLeft_xCoord, .hUpperLabel_Bot_yCoord, .dispBoxRight_xCoord, .hUpperLabel_Bot_yCoord)
            g_form.DrawLine(gEndUser_PEN, .dispBoxLeft_xCoord, .hLowerLabel_Top_yCoord, .dispBoxRight_xCoord, .hLowerLabel_Top_yCoord)
            g_form.DrawLine(gEndUser_PEN, .vLabelBoxLeft_xCoord, .hUpperLabel_Bot_yCoord, .vLabelBoxLeft_xCoord, .hLowerLabel_Top_yCoord)


            Dim width_VerticalLineBoundaries As Integer
            ' Set the gEndUser_PEN for vertical bars.
            If (DrawingTo_PRINTER(g_form) = TRUE) Then
                width_VerticalLineBoundaries = 4
            Else
                width_VerticalLineBoundaries = 2
            End If
            ' The separators between neighbouring displays use a thicker pen, 4 pixels on paper
            ' and 2 on screen. The last display needs none, because its bottom is the
            ' hLowerLabel_Top line drawn above.
            gEndUser_PEN.Width = width_VerticalLineBoundaries
            ' Draws the original horizontal bars.
            For d As Short = 0 To .numDisp - 2
                'Horizontal bars at the bottom of each graph.
                g_form.DrawLine(gEndUser_PEN, _
                .disp(d).dispLeft_xCoord, .disp(d).dispBot_yCoord, _
                 .dispBoxRight_xCoord, .disp(d).dispBot_yCoord)
            Next d
            ' The outer frame uses a 2-pixel pen; the pen is reset to width 1 afterwards for the
            ' other drawing routines.
            gEndUser_PEN.Width = 2

            Dim rect As Rectangle
            rect = New Rectangle(.dispBoxLeft_xCoord, .dispBoxTop_yCoord, .dispBoxRight_xCoord - .dispBoxLeft_xCoord, .dispBoxBot_yCoord - .dispBoxTop_yCoord)
            g_form.DrawRectangle(gEndUser_PEN, rect)

            ' sets as before.
            gEndUser_PEN.Width = 1.0F
            Call Set_AutoRedraw_Property(FALSE, g_form)

        End With

    End Sub

#End Region
End Module
