' Arranges chart ends into a hierarchy tree and positions them. DoLayout picks roots from the
' selected ends or from the ends that carry a named attribute. It then grows the tree
' breadth-first through visible links, wrapping each end in an LNEndShadow registered once by Id,
' so an end joins the tree under the first parent that reaches it. Each root's subtree goes
' through LayoutSubTree, PreparePositionSubTree and DoPositionSubTree, sharing state through the
' varParams slot array that the Set and Get helpers fill and read back. Reset_Renamed clears all
' collections and counters at the start and end of each run.
Option Strict Off
Option Explicit On


Imports Interop.cyriRo
Imports Interop.PlginLib

Friend Class HierarchyLayoutObj
	
	''' <summary>
	''' Root shadows keyed by chart end Id; subtrees are laid out and positioned in the order the
	''' roots were added.
	''' </summary>
	Private rootObjects As Collection
	''' <summary>
	''' Every shadow created during a run, keyed by chart end Id; it keeps an end from entering the
	''' tree twice and lets children find their parent through lngParentId.
	''' </summary>
	Private allEnds As Collection
	
    ''' <summary>
    ''' Shadows found at the deepest level reached so far; the scan in DoLayout stops once a new
    ''' level adds none.
    ''' </summary>
    Private Frontier As Collection
	
	Private lngLevel As Integer
	''' <summary>
	''' Number of shadows registered, used as the maximum of the progress bar; Reset_Renamed sets it
	''' back to zero after each run.
	''' </summary>
	Public lngCountEntities As Integer
	
	''' <summary>
	''' Breadth-first depth: 0 for roots, raised by MakeNewFrontier before each new level and stored
	''' in each new shadow's yPos.
	''' </summary>
	Private lngLevelCount As Integer 'Used to display the lvls shifted
	
	
	''' <summary>
	''' Copied into slot 9, and VerticalSep into slot 10, for the positioning rounds.
	''' </summary>
	Public HorizontalSep As Double
	Public VerticalSep As Double

    ''' <summary>
    ''' Passed to the subtrees through slot 2 and read back after each root, so the next root
    ''' receives the updated collection.
    ''' </summary>
    Private RightMost As Collection

    ''' <summary>
    ''' Slots shared with the LNEndShadow methods: 1 suggested X, 2 RightMost, 3 helper, 4
    ''' hourglass, 5 entity count, 6 progress, 7 last percent, 8 level, 9 and 10 separations, 11
    ''' swap flag, 12 and 13 offsets, 14 AddCorners, 16 and 18 read for the shift, 19 the shift.
    ''' </summary>
    Private varParams(19) As Object
	
	
	
	''' <summary>
	''' Passed as the swap flag in slot 11.
	''' </summary>
	Public layoutHorizontally As Boolean
	''' <summary>
	''' Translated name of the attribute that marks root ends; when it is empty, the selected ends
	''' become roots.
	''' </summary>
	Public RootAttribute As String
	
	''' <summary>
	''' Passed through slot 14.
	''' </summary>
	Public AddCorners As Byte
	
	''' <summary>
	''' Category flag passed with RootAttribute to FindByTranslatedNameCategory; set through
	''' RootIsAutoAttribute.
	''' </summary>
	Private m_fIsAutoAttribute As Boolean
	
	Private m_Helper As Ci2VBHelper7
	Private objHG As Ci2VBHourGlass7
	
	''' <summary>
	''' Writes only the slots the layout round needs; slot 8 gets the level argument, which DoLayout
	''' passes as 0.
	''' </summary>
	Private Sub SetParamArrayForLayout(ByRef varParams() As Object, ByRef SuggestedX As Double, ByRef RightMost As Collection, ByRef lngCountEntities As Integer, ByRef lngProgress As Integer, ByRef lngLastPercent As Integer, ByRef lngLevel As Integer)
		
		varParams(1) = SuggestedX
		varParams(2) = RightMost
		varParams(3) = m_Helper
		varParams(4) = objHG
		varParams(5) = lngCountEntities
		varParams(6) = lngProgress
		varParams(7) = lngLastPercent
		varParams(8) = lngLevel
		
	End Sub
	
	''' <summary>
	''' Reads back what LayoutSubTree may have changed, so the next root continues from the
	''' SuggestedX, RightMost, count and progress left by the previous one.
	''' </summary>
	Private Sub GetParamsFromArrayForLayout(ByRef varParams() As Object, ByRef SuggestedX As Double, ByRef RightMost As Collection, ByRef lngCountEntities As Integer, ByRef lngProgress As Integer, ByRef lngLastPercent As Integer)

        SuggestedX = CDbl(varParams(1))
        RightMost = CType(varParams(2), Collection)
        lngCountEntities = CInt(varParams(5))
        lngProgress = CInt(varParams(6))
        lngLastPercent = CInt(varParams(7))

	End Sub
	
    ''' <summary>
    ''' Slots 1 and 2 are not written here, so they keep what the layout round left in them.
    ''' </summary>
    Private Sub SetparamArrayForPosition(ByRef varParams() As Object, ByRef xSep As Double, ByRef ySep As Double, ByRef swap As Boolean, ByRef xOff As Double, ByRef yOff As Double, ByRef AddCorners As Byte, ByRef lngCountEntities As Integer, ByRef lngProgress As Integer, ByRef lngLastPercent As Integer, ByRef lngLevel As Integer)

        varParams(9) = xSep
        varParams(10) = ySep
        varParams(11) = swap
        varParams(12) = xOff
        varParams(13) = yOff
        varParams(3) = m_Helper
        varParams(4) = objHG
        varParams(14) = AddCorners
        varParams(5) = lngCountEntities
        varParams(6) = lngProgress
        varParams(7) = lngLastPercent
        varParams(8) = lngLevel

	End Sub
	
	
	''' <summary>
	''' Only progress state is read back after positioning; the other slots are rewritten before
	''' each root.
	''' </summary>
	Private Sub GetParamsFromArrayForPosition(ByRef varParams() As Object, ByRef lngProgress As Integer, ByRef lngLastPercent As Integer)

        lngProgress = CInt(varParams(6))
        lngLastPercent = CInt(varParams(7))

    End Sub
	''' <summary>
	''' Called at the start of DoLayout so no state carries over from an earlier run, and again at
	''' its end; clearing varParams also empties slots 15 to 19 between runs.
	''' </summary>
	Private Sub Reset_Renamed()
		
		rootObjects = New Collection
		allEnds = New Collection
		Frontier = New Collection
        RightMost = New Collection
		lngLevel = 0
		lngCountEntities = 0
		
		BooLevelsExeeded = False
		
		ErrorStop = False
		
		
		System.Array.Clear(varParams, 0, Me.varParams.Length)
		
		
		lngLevelCount = 0
		
		
	End Sub

    Private Sub AddRoot(ByRef objLNEnd As LNEnd)

        On Error GoTo LocalError

        Dim objlnendshadow As LNEndShadow

        ' AddNewEnd gives back Nothing for an end already registered, so an end selected twice
        ' becomes a root only once, and the keyed Add below never meets a duplicate Id.
        objlnendshadow = AddNewEnd(objLNEnd)

        If objlnendshadow Is Nothing Then
            'The End is either invisible or an object with internals, or ordered - so ignore it and dont try to add it !
        Else
            rootObjects.Add(objlnendshadow, CStr(objlnendshadow.chartEnd.Id))
        End If

        Exit Sub

LocalError:

        RaiseInternalErrorMsg(Err.Number, Err.Description, "HierarchyLayoutObj.AddRoot")

    End Sub

    ''' <summary>
    ''' The count grows only after the keyed Add succeeds; a duplicate Id raises an error that goes
    ''' to RaiseInternalErrorMsg.
    ''' </summary>
    Private Sub AddEnd(ByRef objlnendshadow As LNEndShadow, ByRef id As Integer)

        On Error GoTo LocalError

        allEnds.Add(objlnendshadow, CStr(id))
        lngCountEntities = lngCountEntities + 1

        Exit Sub

LocalError:

        RaiseInternalErrorMsg(Err.Number, Err.Description, "HierarchyLayoutObj.AddEnd")

    End Sub

    ''' <summary>
    ''' Looks up the Id as a key in allEnds, so ends are matched by Id, not by object reference.
    ''' </summary>
    Private Function EndExists(ByRef objLNEnd As LNEnd) As Boolean

        If allEnds.Contains(CStr(objLNEnd.Id)) Then
            EndExists = True
        Else
            EndExists = False
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing for an end already registered; this is how both root selection and the
    ''' frontier scan avoid duplicates and cycles. A new shadow's yPos is the current level count:
    ''' roots get 0, ends first reached from a root get 1, and their new neighbours get 2.
    ''' </summary>
    Public Function AddNewEnd(ByRef objLNEnd As LNEnd) As LNEndShadow

        On Error GoTo LocalError


        Dim objlnendshadow As LNEndShadow
        objlnendshadow = Nothing

        If EndExists(objLNEnd) Then
            Exit Function
        End If

        objlnendshadow = New LNEndShadow
        objlnendshadow.chartEnd = objLNEnd
        AddEnd(objlnendshadow, objLNEnd.Id)
        objlnendshadow.yPos = lngLevelCount


        AddNewEnd = objlnendshadow

        Exit Function

LocalError:

        RaiseInternalErrorMsg(Err.Number, Err.Description, "HierarchyLayoutObj.AddNewEnd")

    End Function
	
	''' <summary>
	''' On Error Resume Next discards the duplicate-key error, so a child already in the new
	''' frontier stays there once; the function returns Nothing.
	''' </summary>
	Public Function AddChildToNewFrontier(ByRef NewFrontier As Collection, ByRef Child As LNEndShadow) As Object
		
		On Error Resume Next
		
		NewFrontier.Add(Child, CStr(Child.chartEnd.Id))
		
	End Function
	
	
	
	''' <summary>
	''' AddNode ends join the tree; AvoidNode ends stay out of it, but ComputeVerticalShift collects
	''' their vertical spans; IgnoreNode ends are skipped.
	''' </summary>
	Public Enum HandleNodeEnum
		AddNode = 0
		AvoidNode = 1
		IgnoreNode = 2
	End Enum
	
	'Deternmines how to treat the End
    Public Function HowToHandleNode(ByRef objEnd As LNEnd) As HierarchyLayoutObj.HandleNodeEnum


        ' The tests run in this order: invisible ends are ignored first, then item type 1027 ends
        ' and ends linked to a visible one are avoided, and then ordered ends are ignored.
        If objEnd.Visible = False Then

            HowToHandleNode = HandleNodeEnum.IgnoreNode

        ElseIf objEnd.ItemType = 1027 Then 'Is this an object with internals ?

            HowToHandleNode = HandleNodeEnum.AvoidNode
        Else

            Dim objIterLinkedEnds As LNEndIterator
            objIterLinkedEnds = objEnd.LinkedEnds

            Do Until objIterLinkedEnds.AtLast


                If (objIterLinkedEnds.Current.ItemType = 1027) And objIterLinkedEnds.Current.Visible = True Then 'Is this an object with internals ?

                    HowToHandleNode = HandleNodeEnum.AvoidNode

                    ' The jump bypasses the Ordered test, so an ordered end linked to a visible
                    ' type 1027 end is avoided, not ignored.
                    GoTo ExitFunction

                End If

                objIterLinkedEnds.MoveNext()

            Loop

            If objEnd.Ordered Then

                'Dont Add it to the layout.
                HowToHandleNode = HandleNodeEnum.IgnoreNode

                GoTo ExitFunction

            End If
			
			HowToHandleNode = HierarchyLayoutObj.HandleNodeEnum.AddNode
		End If
		
ExitFunction: 
		Exit Function
		
	End Function
	
	''' <summary>
	''' Collects the vertical span (top to top plus height) of each AvoidNode end, then asks
	''' RangeList for the best gap given slots 16 and 18 from the preparation round. Slot 19 gets
	''' the distance from slot 16 to that gap: slot 16 = 300 and a gap at 500 give 200, which stays
	''' in slot 19 for the positioning round.
	''' </summary>
	Private Sub ComputeVerticalShift(ByRef objChart As LNChart, ByRef varParams() As Object)
		
		Dim objRangeList As RangeList
		
		objRangeList = New RangeList
		
		Dim objEnd As LNEnd
		
		Dim Width As Integer
		Dim Height As Integer
		
		Dim ExtentTop As Integer
		Dim extentleft As Integer
		
		Dim objIterEnds As LNEndIterator
		objIterEnds = objChart.Ends(4)
		
        For Each objEnd In objIterEnds

            If HowToHandleNode(objEnd) = HandleNodeEnum.AvoidNode Then

                objEnd.GetExtent(extentleft, ExtentTop, Width, Height)

                objRangeList.AddRange(ExtentTop, ExtentTop + Height)

            End If

        Next objEnd

		
		varParams(19) = objRangeList.FindBestGap(CDbl(varParams(16)), CDbl(varParams(18))) - CDbl(varParams(16))
		
		objRangeList = Nothing
		
	End Sub
	
    Public Sub DoLayout(ByRef objChart As LNChart, ByRef objHelper As Ci2VBHelper7)

        On Error GoTo LocalError


        Dim lngProgress As Integer
        Dim lngLastPercent As Integer

        Dim SuggestedX As Double
        Dim Attribute As LNAttributeClass
        Dim LNEndObj As LNEnd
        Dim objlnendshadow As LNEndShadow
        Dim iterends As LNEndIterator

        Reset_Renamed()

        m_Helper = objHelper

        'Set the hourglass
        objHG = m_Helper.Application.StartHourGlass(m_Helper.Translator.Translate("Setting Roots..."))


        'Set Roots first
        If RootAttribute = "" Then

            'Use the selected ends.
            iterends = objChart.Ends(ChartItemSelectionMask.ChartItemsSelected)
            ' Only ends judged AddNode become roots, in the order the iterator yields them.
            Do Until iterends.AtLast
                If HowToHandleNode(iterends.Current) = HandleNodeEnum.AddNode Then
                    AddRoot(iterends.Current)
                End If
                iterends.MoveNext()
            Loop

        Else

            ' If the attribute is not found, no roots are chosen and the run goes straight on to
            ' the chart-update stage.
            Attribute = m_Helper.Attributes.FindByTranslatedNameCategory(RootAttribute, m_fIsAutoAttribute)

            If Not Attribute Is Nothing Then

                'First look at the attributes in this attributelist
				
				
				
                For Each LNEndObj In objChart.Ends()

                    If LNEndObj.AttributePresent(Attribute) Then
                        If HowToHandleNode(LNEndObj) = HandleNodeEnum.AddNode Then
                            AddRoot(LNEndObj)
                        End If
                    End If
                Next LNEndObj

            End If
        End If


        ' With no roots nothing is laid out, and the first hourglass is ended further down, at the
        ' same point as the later ones.
        If rootObjects.Count > 0 Then

            objHG.SetMessage(m_Helper.Translator.Translate("Layout: Scanning Chart..."))


            ' Put all root shadows into the frontier
            lngLevelCount = 0
            ' Builds the first level from the roots; roots never get a parent Id, so they are
            ' never attached as children.
            MakeNewFrontier(rootObjects)


            Do While Not Frontier.Count = 0


                ' Each shadow in the current frontier is attached to its parent before
                ' MakeNewFrontier replaces the frontier. The parent is always in allEnds because
                ' it was registered at an earlier level.
                For Each objlnendshadow In Frontier
                    CType(allEnds.Item(CStr(objlnendshadow.lngParentId)), LNEndShadow).children.Add(objlnendshadow)
                Next objlnendshadow

                MakeNewFrontier(Frontier)
            Loop

            objHG.EndHourGlass()



            ' == Perform Layout on the tree using proper vars.
            objHG = m_Helper.Application.StartHourGlassWithProgress(m_Helper.Translator.Translate("Layout: Performing Hierarchy Layout..."), 0, lngCountEntities)


            lngLastPercent = 0
            objHG.SetProgress(0)

            ' Roots are laid out one after another; once BooLevelsExeeded or ErrorStop is set, the
            ' remaining roots are skipped.
            For Each objlnendshadow In rootObjects

                If BooLevelsExeeded = False And Not ErrorStop Then


                    SetParamArrayForLayout(varParams, SuggestedX, RightMost, lngCountEntities, lngProgress, lngLastPercent, 0) '0 = not in use default value here

                    objlnendshadow.LayoutSubTree(varParams)

                    GetParamsFromArrayForLayout(varParams, SuggestedX, RightMost, lngCountEntities, lngProgress, lngLastPercent)

                End If

            Next objlnendshadow

            If BooLevelsExeeded = False And Not ErrorStop Then


                For Each objlnendshadow In rootObjects

                    ' Every root gets the first root's chart X and Y as offsets, so the whole
                    ' forest is anchored at the first root's current position.
                    SetparamArrayForPosition(varParams, HorizontalSep, VerticalSep, layoutHorizontally, CType(rootObjects.Item(1), LNEndShadow).chartEnd.X, CType(rootObjects.Item(1), LNEndShadow).chartEnd.Y, AddCorners, lngCountEntities, lngProgress, lngLastPercent, 0)

                    ' Slots 15 to 18 are cleared before each root's preparation.
                    varParams(15) = Nothing
                    varParams(17) = Nothing
                    varParams(16) = Nothing
                    varParams(18) = Nothing

                    objlnendshadow.PreparePositionSubTree(varParams)
                Next objlnendshadow

                ' A co-ordinate out of range while preparing leaves every end where it was.
                If Not ErrorStop Then
                    ' Computed once, after every root has been prepared, so it uses slots 16 and
                    ' 18 as the last preparation left them.
                    ComputeVerticalShift(objChart, varParams)

                    For Each objlnendshadow In rootObjects

                        SetparamArrayForPosition(varParams, HorizontalSep, VerticalSep, layoutHorizontally, CType(rootObjects.Item(1), LNEndShadow).chartEnd.X, CType(rootObjects.Item(1), LNEndShadow).chartEnd.Y, AddCorners, lngCountEntities, lngProgress, lngLastPercent, 0) '0 - not currently used

                        objlnendshadow.DoPositionSubTree(varParams)

                        GetParamsFromArrayForPosition(varParams, lngProgress, lngLastPercent)

                    Next objlnendshadow
                End If

            End If
        End If

        objHG.EndHourGlass()


        ' == Update the chart shadow objects.

        objHG = m_Helper.Application.StartHourGlass(m_Helper.Translator.Translate("Layout: Updating Chart..."))


        'General Stop is used when the Coordinates go below 0
		
        If ErrorStop Then
            ' ErrorStop is checked again here so the user is told, even though positioning was
            ' skipped.
            RaiseUserErrorMsg(m_Helper.Translator.Translate("Unable to layout chart. Co-ordinate out of range."))
        End If

        Reset_Renamed()

ExitSub: 
        ' Reached both on the normal path and through Resume ExitSub, so the current hourglass is
        ' ended either way.
        objHG.EndHourGlass()

        Exit Sub

LocalError:

        RaiseInternalErrorMsg(Err.Number, Err.Description, "HierarchyLayoutObj.DoLayout")

        Resume ExitSub


    End Sub


    ''' <summary>
    ''' Expands one breadth-first level. Each linked end judged AddNode that shares at least one
    ''' visible link with its frontier shadow is registered and becomes a child candidate. An end
    ''' reached from two parents keeps the first, because AddNewEnd returns Nothing the second time.
    ''' lngLevelCount is raised first, so the new shadows get the next depth.
    ''' </summary>
    Private Sub MakeNewFrontier(ByRef oldFrontier As Collection)

        ' == Purpose: this routine will make a new frontier and forget the old one


        Dim objlnendshadow As LNEndShadow
        Dim chartend2 As LNEndShadow
        Dim LNLink As LNLink

        Dim isLinkVisible As Boolean

        Dim NewFrontier As Collection
        Dim objiterLinkedEnds As LNEndIterator
        Dim LNEndObj As LNEnd


        NewFrontier = New Collection
		
		lngLevelCount = lngLevelCount + 1
		
		For	Each objlnendshadow In oldFrontier

            objiterLinkedEnds = objlnendshadow.chartEnd.LinkedEnds

			' An empty iterator is skipped; any other is rewound before the walk.
			If objiterLinkedEnds.AtLast = False Then
				
                objiterLinkedEnds.MoveFirst()
				
				Do Until objiterLinkedEnds.AtLast = True
					
					
					'Get the EndShadow
					isLinkVisible = False
					If HowToHandleNode(objiterLinkedEnds.Current) = HandleNodeEnum.AddNode Then
						
						' All links of the parent end are checked in both directions, because the
						' pair may appear as End1 and End2 either way round; one visible link is
						' enough.
						For Each LNLink In objlnendshadow.chartEnd.Links
							
							If (LNLink.End1 Is objlnendshadow.chartEnd And LNLink.End2 Is objiterLinkedEnds.Current) Or (LNLink.End1 Is objiterLinkedEnds.Current And LNLink.End2 Is objlnendshadow.chartEnd) Then 
								If LNLink.Visible = True Then
									isLinkVisible = True
								End If
							End If
							
						Next LNLink
						
						
						If isLinkVisible Then
                            LNEndObj = objiterLinkedEnds.Current
							chartend2 = AddNewEnd(LNEndObj)
							
							'Set the parent
							If Not chartend2 Is Nothing Then
								' The parent is stored by Id and looked up through allEnds in
								' DoLayout.
								chartend2.lngParentId = objlnendshadow.chartEnd.Id
								
								AddChildToNewFrontier(NewFrontier, chartend2)
								
							End If
							
						End If
						
						
					End If
					
                    objiterLinkedEnds.MoveNext()

				Loop 
				
			End If
		Next objlnendshadow
		
		
		' When no children were found, Frontier becomes empty, which ends the loop in DoLayout.
		Frontier = NewFrontier
		
		'Destroy new frontier ref
		NewFrontier = Nothing
		
	End Sub
	
	Private Sub Class_Initialize_Renamed()
		
	End Sub
	Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' Runs from Finalize and drops the references to the collections and the helper.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		
		rootObjects = Nothing
		allEnds = Nothing
		Frontier = Nothing

        m_Helper = Nothing

	End Sub

    Protected Overrides Sub Finalize()
        Class_Terminate_Renamed()
        MyBase.Finalize()
    End Sub
	
	''' <summary>
	''' Chooses the category used to look up RootAttribute; it takes effect at the next DoLayout
	''' call.
	''' </summary>
	Friend Property RootIsAutoAttribute() As Boolean
		Get
			
			RootIsAutoAttribute = m_fIsAutoAttribute
			
		End Get
		Set(ByVal Value As Boolean)
			
			m_fIsAutoAttribute = Value
			
		End Set
	End Property
End Class
