Option Strict Off
Option Explicit On
Partial Friend Class elvoBex_Setup_Dialog
	Inherits System.Windows.Forms.Form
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
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As elvoBex_Setup_Dialog
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As elvoBex_Setup_Dialog
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				' The flag makes the constructor store this new form as the default instance.
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New elvoBex_Setup_Dialog()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 

	Private Sub Cancel_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel_button.Click
		' This closes the default instance, so the dialog has to be the one shown through
		' DefInstance.
		DefInstance.Close()
	End Sub
    Private Sub ChannelSetup_Button_Click()
        Call METHOD_Channels_Button_Click()
	End Sub
    Private Sub elvoBex_Setup_Dialog_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Str puts a leading space before positive numbers, e.g. Str(100) gives " 100", and Val
		' reads that back unchanged.
		ptsPerScan_field.Text = Str(gPtsPerScan_nextDigi)
        SampleRate_field.Text = Str(gSampleRate_nextDigi)
        NumOfScans_Field.Text = Str(gNumScans)
		' Index 0 is "Yes" in ContScans_Popup, so any nonzero gContinuousScans shows as Yes. Keep
		' this mapping in step with the OK handler and the item order.
		ContScans_Popup.SelectedIndex = IIf(gContinuousScans <> 0, 0, 1) 'Updates the value of continuous scans.
		' Index 1 is "Little Segments", which stands for True, the same mapping the OK handler
		' reads back.
		ProcessSegOrScan.SelectedIndex = IIf(gProcessSegmentsInsteadOfScans = True, 1, 0)
	End Sub
    Private Sub OK_button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OK_button.Click

        ' This routine reads the settings as found in the edit-box fields and stores them in
        ' the members of an object variable. It will also set the ptsPerScan_currentData
        ' value to be equal to the ptsPerScan_nextDigi value. To accomplish the latter, this
        ' routine will utilize Digitize_Utilities.gPtsPerScan relevant functions...

        Dim indexBox As Short
        Dim iter As Short
            ' Variable for tracking which display-box is currently under consideration

        ' Start by retrieving the set of operational parameters...
        gPtsPerScan_nextDigi = Val(ptsPerScan_field.Text)
        gPtsPerScan_currentData = gPtsPerScan_nextDigi
        ' Val stops at the first non-numeric character, so "12abc" becomes 12 and "abc" becomes 0.
        gNumScans = Val(NumOfScans_Field.Text)
        gContinuousScans = IIf(ContScans_Popup.SelectedIndex = 0, True, False)
        gProcessSegmentsInsteadOfScans = IIf(ProcessSegOrScan.SelectedIndex = 0, False, True)

        ' Register the sampleRate
        gSampleRate_nextDigi = Val(SampleRate_field.Text)
        gSampleRate_currentData = gSampleRate_nextDigi

        ' Must always verify the current sample rate prior to permitting digi-initiation
        gSampleRate_nextDigi = DigitizeProcess_MeasureActualSampleRate()
        gSampleRate_currentData = gSampleRate_nextDigi

        ' Now, reset the data, as appropriate...
        For iter = 0 To gNumDigiCh - 1
            Call DigitizeList_ResetDataArray(iter)
        Next iter

        ' Make certain that any DISPLAY BOXES that are on auto-add are current with the STORE array...
        For indexBox = 0 To gNumBoxes - 1
            ' Boxes on hAutoAddNone are left as they are.
            If (gBox(indexBox).autoAddPolicy <> hAutoAddNone) Then
                Call AutoAddChannelsToThisDisplayBox(indexBox, gEndUser_GRAPHICS)
            End If

        Next indexBox

        ' Reset & Redraw display
        Call Reset_Controls_AllBoxes(11, gEndUser_GRAPHICS)
        Call Redraw_AllBoxes(gEndUser_GRAPHICS)

        ' Finally, remove the dialog-box from view...
        DefInstance.Close()

    End Sub
    Private Sub TriggerSetup_Button_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TriggerSetup_Button.Click
        ' -----------------------------------------------------------------------------------------------
		Call Open_elvoBex_Window_VB(solriVikCM_OpenWindow_RecTrigger)
    End Sub
End Class
