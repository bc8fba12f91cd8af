' Shows the error saved in MGlobals.ErrorManager as a dialog with its number, description,
' component and call stack, with captions taken from MGlobals.Translator. Load fills the fields
' and then calls ExpandContractForm. The Details button flips mblnExpanded and runs that layout
' again. Copy puts a plain-text version of the same data on the clipboard. Layout is worked out in
' twips and converted to pixels using the screen's vertical DPI.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports i2Translator = i2.Language.i2Translator

Friend Class FException
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' True while the details frame is shown; Load resets it to False and cmdDetails_Click flips
	''' it.
	''' </summary>
	Dim mblnExpanded As Boolean
	
	Public Sub New()
		MyBase.New()
		' The first instance becomes the shared default when DefInstance is building it, or when
		' this form's type declares the entry point. Any exception from that reflection check is
		' swallowed, so construction still goes on.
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
	Private Shared m_vb6FormDefInstance As FException
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As FException
		Get
			' A disposed form is replaced, so after the dialog is closed the next access builds a
			' fresh one. The flag set around New lets the constructor register it.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New FException()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As FException)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
	
	Private Sub FException_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
      Dim lngIndex As Integer
      Dim strErrorDescription As String
      Dim objTranslator As i2Translator

      strErrorDescription = ""

      mblnExpanded = False

      objTranslator = MGlobals.Translator()
      
      If MGlobals.ErrorManager().AppName = "" Then
         Me.Text = objTranslator.Translate("Internal Error")
      Else
         Me.Text = objTranslator.Translate("%S Internal Error", MGlobals.ErrorManager().AppName)
      End If

      lblErrorNumber.Text = objTranslator.Translate("Error number:")
      lblComponent.Text = objTranslator.Translate("Component:")

      cmdCopyToClip.Text = objTranslator.Translate("Copy@#verb")
      cmdOK.Text = objTranslator.Translate("OK")
      fraDetails.Text = objTranslator.Translate("Details")
            
      objTranslator = Nothing

      lblErrorName.Text = MGlobals.ErrorManager().SavedErrDesc(False)
      txtErrorNumber.Text = MGlobals.ErrorManager().SavedErrNum
      ' The subtraction of a negative adds 2147221504. For example, -2147221494 is shown as
      ' "-2147221494 (10)".
      If MGlobals.ErrorManager().SavedErrNum < 0 Then
         txtErrorNumber.Text = txtErrorNumber.Text & " (" & MGlobals.ErrorManager().SavedErrNum - -2147221504 & ")"
      End If

      ' SavedErrStack must hold at least one item. Item 1 is the component and items 2 to Count
      ' are stack lines, each ending in CrLf. With only one item the loop is skipped and the
      ' description stays empty.
      txtComponent.Text = CStr(MGlobals.ErrorManager().SavedErrStack.Item(1))
      For lngIndex = 2 To MGlobals.ErrorManager().SavedErrStack.Count
         strErrorDescription = strErrorDescription & CStr(MGlobals.ErrorManager().SavedErrStack.Item(lngIndex)) & VB.vbCrLf
      Next

      txtErrorDescription.Text = strErrorDescription

      ' Gives the initial collapsed layout, since mblnExpanded was just set to False.
      Call ExpandContractForm()
   End Sub

	
	Private Sub cmdCopyToClip_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopyToClip.Click
        Dim objData As DataObject
        Dim lngIndex As Integer
        Dim strList As String

        ' Unlike the form, this text uses untranslated headings and omits the offset suffix on the
        ' number.
        strList = MGlobals.ErrorManager().SavedErrNum & " - " & MGlobals.ErrorManager().SavedErrDesc(False) & vbCrLf & _
                  "Component: " & MGlobals.ErrorManager().SavedErrStack.Item(1) & vbCrLf & _
                  "Call Stack:"

        For lngIndex = 2 To MGlobals.ErrorManager().SavedErrStack.Count
            strList = strList & vbCrLf & vbTab & MGlobals.ErrorManager().SavedErrStack.Item(lngIndex)
        Next

        objData = New DataObject
        objData.SetData(DataFormats.Text, strList)
        Clipboard.SetDataObject(objData)
    End Sub
	
	Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
		mblnExpanded = Not mblnExpanded
		Call ExpandContractForm()
	End Sub
	
	Private Sub ExpandContractForm()
		
		Dim lngButtonTop As Integer
		
		If mblnExpanded Then
			
			cmdDetails.Text = MGlobals.Translator().Translate("Hide Details")
			
			' The frame sits 340 twips below the error name, and the buttons sit 150 twips below
			' the frame.
			fraDetails.Top = TwipsToPixelsY(PixelsToTwipsY(lblErrorName.Top) + PixelsToTwipsY(lblErrorName.Height) + 340)
			
			lngButtonTop = PixelsToTwipsY(fraDetails.Top) + PixelsToTwipsY(fraDetails.Height) + 150
		Else
			
			cmdDetails.Text = MGlobals.Translator().Translate("Show Details")
			
			' When collapsed, the buttons take the frame's position.
			lngButtonTop = PixelsToTwipsY(lblErrorName.Top) + PixelsToTwipsY(lblErrorName.Height) + 340
		End If
		
		fraDetails.Visible = mblnExpanded
		
		cmdDetails.Top = TwipsToPixelsY(lngButtonTop)
		cmdCopyToClip.Top = TwipsToPixelsY(lngButtonTop)
		cmdOK.Top = TwipsToPixelsY(lngButtonTop)
		
		' The form height leaves a 500-twip margin under the buttons.
		Me.Height = TwipsToPixelsY(lngButtonTop + PixelsToTwipsY(cmdOK.Height) + 500)
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub

	' Twips (1/1440 inch) and pixels at the screen's vertical resolution.
	Private Function TwipsToPixelsY(ByVal Twips As Double) As Integer
		Using g As System.Drawing.Graphics = CreateGraphics()
			Return CInt(Twips * g.DpiY / 1440)
		End Using
	End Function

	''' <summary>
	''' At 96 DPI, 23 px gives 345 twips, so round trips through both functions can drift by a few
	''' twips.
	''' </summary>
	Private Function PixelsToTwipsY(ByVal Pixels As Double) As Integer
		Using g As System.Drawing.Graphics = CreateGraphics()
			Return CInt(Pixels * 1440 / g.DpiY)
		End Using
	End Function
End Class
