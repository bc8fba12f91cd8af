Imports Interop.cyriRo
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports i2.Notebook.Internal

Partial Module General
	Friend pstrCaption As String	
	Friend plngLocale As Integer
	Friend plngApplicErrorColor As Integer

	Friend Const ID_LAYOUT_HIERARCHY As Integer = 70545

	Friend Const MAX_SPACING As Double = 100
	
	Friend BooLevelsExeeded As Boolean
	Friend ErrorStop As Boolean
	
	''' <summary>
	''' Slots 1 and 2 exist only in the L_ set, while slots 3 to 8 have the same names and values in
	''' both sets, so those entries mean the same thing whichever routine fills the array.
	''' </summary>
	Friend Const L_SugX As Short = 1  '= PArams using Level layout shadows and in LayoutSubTree
	Friend Const L_RMost As Short = 2
	Friend Const L_Helper As Short = 3
	Friend Const L_HourGlass As Short = 4
	Friend Const L_EntCnt As Short = 5
	Friend Const L_Prog As Short = 6
	Friend Const L_PerCnt As Short = 7
	Friend Const L_Level As Short = 8
       'Params using Position Layout shadows and in PreparePositionSubTree and DoPositionSubTree
	Friend Const P_Helper As Short = 3
	Friend Const P_HourGlass As Short = 4
	Friend Const P_EntCnt As Short = 5
	Friend Const P_Prog As Short = 6
	Friend Const P_PerCnt As Short = 7
	Friend Const P_Level As Short = 8
	''' <summary>
	''' Slots 9 to 19 are used only by the position routines.
	''' </summary>
	Friend Const P_xSep As Short = 9
	Friend Const P_ySep As Short = 10
	Friend Const P_Swap As Short = 11
	Friend Const P_xOff As Short = 12
	Friend Const P_yOff As Short = 13
	Friend Const P_AddCorn As Short = 14
	Friend Const P_ExtsMinX As Short = 15
	Friend Const P_ExtsMinY As Short = 16
	Friend Const P_ExtsMaxX As Short = 17
	Friend Const P_ExtsMaxY As Short = 18
       Friend Const P_VertShift As Short = 19

       'Maximum number of levels to check before we quit.
       Friend Const MaxLevels As Short = 2250
	
	''' <summary>
	''' Equals the highest index defined (P_VertShift), so it must grow whenever a new index is
	''' added above 19.
	''' </summary>
	Friend Const MaxParams As Short = 19

	Private Const InternalErrorBoxCaption As String = "Hierarchy Layout"

	''' <summary>
	''' Filled on first use by PluginHelper, which calls InitialisePlugInLibHelper while the field
	''' is Nothing and then returns it; the Raise... message routines read this field directly, so
	''' it must already be set before any of them is called.
	''' </summary>
	Private mobjHelper As Interop.PlginLib.Ci2VBHelper7

	Friend Sub RaiseNoChartMsg()
		' Every box is owned by the host application's main window, whose HWnd is wrapped as a
		' Win32Window, so the dialog stays in front of that window.
		MessageBoxHelper.Show(New MessageBoxHelper.Win32Window(New IntPtr(CInt(mobjHelper.Application.HWnd))), "No Chart has been set", InternalErrorBoxCaption, MessageBoxButtons.OK)
	End Sub

	Friend Sub RaiseInternalErrorMsg(ErrNum As Integer, ErrDesc As String, thisString As String)
		' Text is built as "Internal Error: num: desc, extra", e.g. 5, "Invalid call", "Layout"
		' gives "Internal Error: 5: Invalid call, Layout", always under the fixed caption.
		MessageBoxHelper.Show(New MessageBoxHelper.Win32Window(New IntPtr(CInt(mobjHelper.Application.HWnd))), "Internal Error: " & ErrNum & ": " & ErrDesc & ", " & thisString, InternalErrorBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
	End Sub

	Friend Sub RaiseUserErrorMsg(thisString As String)
           ' User messages take their caption from pstrCaption rather than the fixed internal
           ' caption, and differ from RaiseUserInfoMsg only in the icon shown.
           MessageBoxHelper.Show(New MessageBoxHelper.Win32Window(New IntPtr(CInt(mobjHelper.Application.HWnd))), thisString, pstrCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
	End Sub

	Friend Sub RaiseUserInfoMsg(thisString As String)
           MessageBoxHelper.Show(New MessageBoxHelper.Win32Window(New IntPtr(CInt(mobjHelper.Application.HWnd))), thisString, pstrCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
	End Sub

       ''' <summary>
       ''' This locale is passed only when the helper is created lazily, so it does not apply if the
       ''' helper was initialised elsewhere first.
       ''' </summary>
       Const GL_LOCALE_ID_ENGLISH_UK As Short = 2057
	
	Friend Function PluginHelper() As Interop.PlginLib.Ci2VBHelper7
		If mobjHelper Is Nothing Then InitialisePlugInLibHelper(GL_LOCALE_ID_ENGLISH_UK)
		PluginHelper = mobjHelper
	End Function
End Module
