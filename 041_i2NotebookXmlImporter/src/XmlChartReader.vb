Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml

Imports Interop.PlginLib
Imports Interop.cyriRo
Imports i2.Notebook.Xml.Importer.Win32

''' <summary>
''' Reads an XML (Chart Document) representation and creates the chart.
''' </summary>
''' <remarks></remarks>
Friend Class XmlChartReader

    ''' <summary>
    ''' The described ability of Microsoft.NET DateTime structures is not 
    ''' accurate to the millisecond, however this is a safeguard. It is 
    ''' plausible Import/Export roundtrips will export XML with more than
    ''' 3 decimal places, but extremely unlikely that it will happen. 
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DefaultDateTimeFormat As String = "yyyy-MM-ddTHH:mm:ss.fff"

    ''' <summary>
    ''' Fallback ProgID for OLE items. When creating an item from the document's own ProgId throws,
    ''' ImportOleItem makes a second attempt with this value, so the entity still gets an OLE
    ''' representation.
    ''' </summary>
    Private Const DefaultProgId As String = "Package"
    ''' <summary>
    ''' Colour passed to the type collections when GetOrCreateEntityType or GetOrCreateLinkType must
    ''' add a type the chart does not yet contain. Types defined by EntityType and LinkType elements
    ''' carry their own colour instead.
    ''' </summary>
    Private Const DefaultTypeColour As Integer = 0

    ''' <summary>
    ''' ImportChart hands a LibraryCatalogue element to ImportLibraryCatalogue only when its
    ''' namespace URI equals this string exactly. An element with the same local name in any other
    ''' namespace is not consumed; the reader loop descends into its children and skips them.
    ''' </summary>
    Private Const LcxNamespace As String = "http://www.i2group.com/Schemas/2001-12-07/LCXSchema"

    ''' <summary>
    ''' Map from Id strings in the document to what later references need. Entities, labels and
    ''' links store chart item ids (Integer). Strengths, attribute classes, entity and link types,
    ''' date/time formats and property types store names (String). Grade strings store string
    ''' indexes, database proxies store proxy indexes, and database object proxies store
    ''' DatabaseObjectProxyLocation values. Readers cast with CInt, CStr or CType to match. A
    ''' missing key yields Nothing, which CInt turns into 0.
    ''' </summary>
    Private m_idRefs As Hashtable
    ''' <summary>
    ''' Map from an entity's Identity to the chart item id it was registered under, which is the
    ''' surviving item's id when a merge is pending. It is filled only outside rigorous mode, and
    ''' ImportLink reads it when an end id does not lead to a chart item.
    ''' </summary>
    Private m_identityRefs As Hashtable
    ''' <summary>
    ''' Map from an entity's EntityId to its Identity. Together with m_identityRefs it gives
    ''' ImportLink a second route, EntityId → Identity → chart item id, to a link end.
    ''' </summary>
    Private m_identityIdRefs As Hashtable

    ''' <summary>
    ''' Maps the key "ClassID_InstanceName" to the proxy's position in the chart's database list, as
    ''' recorded by ImportDatabaseProxy. ImportDatabaseKey uses it when a key names its proxy by
    ''' class and instance instead of by reference. The object-proxy importers copy the index into
    ''' the DatabaseObjectProxyLocation they register.
    ''' </summary>
    Private m_databaseProxies As Hashtable
    ''' <summary>
    ''' Database keys that AddDatabaseKey refused with a COMException outside rigorous mode. They
    ''' wait here until MergeDatabaseKeys runs at the end of the chart item, which then clears the
    ''' list.
    ''' </summary>
    Private m_databaseKeys As ArrayList

    ''' <summary>
    ''' The single cursor every Import method reads from. Each method must leave it where its
    ''' caller's loop can carry on reading, because no method rewinds it.
    ''' </summary>
    Private m_reader As XmlReader
    ''' <summary>
    ''' Cached from the chart in ReadDocument. It resolves SemanticTypeGuid values and data form
    ''' GUIDs to objects while items, types and property types are imported.
    ''' </summary>
    Private m_typeManager As LNSemanticTypeManager
    Private m_helper As Ci2VBHelper7
    ''' <summary>
    ''' Started by ReadDocument with the scanning text; collection elements in ImportChart replace
    ''' its message as each section begins.
    ''' </summary>
    Private m_hourglass As Ci2VBHourGlass7
    ''' <summary>
    ''' Created only on the first LogError call, so Nothing after a run means no error was logged.
    ''' ReadDocument writes it to the log file and then clears it.
    ''' </summary>
    Private m_errors As StringBuilder
    ''' <summary>
    ''' Set from the Chart element's IdReferenceLinking attribute on the first pass. When True,
    ''' every definition element (strength, attribute class, type, string, proxy, property type,
    ''' date/time format) and every ChartItem must carry an Id, or the importer throws.
    ''' </summary>
    Private m_idRefsEnabled As Boolean
    ''' <summary>
    ''' Set from the Chart element's Rigorous attribute. When True, an Identity already on the chart
    ''' is an error instead of a merge, and pending key and entity merges are never run. EntityId
    ''' registrations are also added without a duplicate check.
    ''' </summary>
    Private m_useRigorousFormat As Boolean

    ''' <summary>
    ''' Target chart for the current ReadDocument call; set at the start and released in its Finally
    ''' block.
    ''' </summary>
    Private m_chart As LNChart
    ''' <summary>
    ''' Application object, needed for the log file directory and the palette bars. It may be
    ''' Nothing; then palette bars are not imported and errors are not written to a file.
    ''' </summary>
    Private m_app As LNApplication
    ''' <summary>
    ''' The most recently created chart item (entity, label or link), or the surviving item after a
    ''' merge. ImportAttribute, the CIStyle handling, ImportDatabaseKey, ImportCard and ImportCorner
    ''' all act on it, so their elements must come after the element that created the item.
    ''' </summary>
    Private m_chartItem As LNChartItem
    ''' <summary>
    ''' Collection that String elements are added to. It is chosen by the preceding GradeOne,
    ''' GradeTwo, GradeThree or SourceHints element.
    ''' </summary>
    Private m_stringCollection As LNStringCollection
    ''' <summary>
    ''' Chart item id of the existing entity that the entity just created will be merged into. It
    ''' means something only while m_mergeEnabled is True.
    ''' </summary>
    Private m_mergeId As Integer
    ''' <summary>
    ''' Position of the next application palette bar to receive PaletteBar settings. Bars are
    ''' matched to PaletteBar elements by order, not by name.
    ''' </summary>
    Private m_paletteBarIndex As Integer
    ''' <summary>
    ''' Set by ImportEntity when the new entity must be merged into an existing one. MergeEntities
    ''' consumes it and resets it at the end of ImportChartItem.
    ''' </summary>
    Private m_mergeEnabled As Boolean
    ''' <summary>
    ''' Set when ImportDatabaseKey has queued keys in m_databaseKeys; MergeDatabaseKeys processes
    ''' them and resets it.
    ''' </summary>
    Private m_mergeKeysEnabled As Boolean
    ''' <summary>
    ''' Label position and segment read by ImportLink. They are held until ImportChartItem has
    ''' applied the other item properties, then written to the link. The value -1 means the document
    ''' gave none.
    ''' </summary>
    Private m_linkLabelPosition As Integer
    Private m_linkLabelSegment As Integer
    ''' <summary>
    ''' True when the chart had no grade strings before the import. ImportString then matches String
    ''' text against the collection and appends only new text. Otherwise it takes each string's
    ''' position in the document as its index.
    ''' </summary>
    Private m_useGradingSystem As Boolean
    ''' <summary>
    ''' Position of the next String element within the current collection. Each GradeOne, GradeTwo,
    ''' GradeThree or SourceHints element resets it to 0, and ImportChart advances it after each
    ''' String.
    ''' </summary>
    Private m_stringIndex As Integer

    ''' <summary>
    ''' Progress texts translated once in the constructor. The hourglass shows each one when the
    ''' matching collection element starts, so no translation happens inside the read loops.
    ''' </summary>
    Private m_attributeClassesMsg As String
    Private m_chartItemsMsg As String
    Private m_defaultStylesMsg As String
    Private m_databaseProxiesMsg As String
    Private m_dateTimeFormatsMsg As String
    Private m_entityTypesMsg As String
    Private m_linkTypesMsg As String
    Private m_palettesMsg As String
    Private m_scanningDocumentMsg As String

    ''' <summary>
    ''' Builds a reader bound to the helper's translator and application. The id maps created here
    ''' persist across ReadDocument calls. One instance can therefore run the template pass and then
    ''' the link pass, and resolve in the second the references registered in the first.
    ''' </summary>
    Public Sub New(ByVal helper As Ci2VBHelper7)

        ' The helper is used at once for the translator, so a null helper is rejected here rather
        ' than failing on first use.
        If helper Is Nothing Then
            Throw New ArgumentNullException("helper", "Argument cannot be null.")
        End If

        m_helper = helper
        ' Every progress text is translated up front; the collection handlers in ImportChart only
        ' pass the prepared strings to the hourglass.
        With m_helper.Translator
            m_attributeClassesMsg = .Translate("Importing Attribute Classes...")
            m_chartItemsMsg = .Translate("Importing Chart Items...")
            m_defaultStylesMsg = .Translate("Importing Default Styles...")
            m_databaseProxiesMsg = .Translate("Importing Database Proxies...")
            m_dateTimeFormatsMsg = .Translate("Importing Date/Time Formats...")
            m_entityTypesMsg = .Translate("Importing Entity Types...")
            m_linkTypesMsg = .Translate("Importing Link Types...")
            m_palettesMsg = .Translate("Importing Palettes...")
            m_scanningDocumentMsg = .Translate("Scanning document...")
        End With

        ' ReadDocument never clears these maps. Ids registered on the TemplateAndEnds pass stay
        ' available to the LinksAndPalettes pass run on the same instance.
        m_idRefs = New Hashtable
        m_identityRefs = New Hashtable
        m_identityIdRefs = New Hashtable

        m_databaseProxies = New Hashtable
        m_databaseKeys = New ArrayList

        ' -1 means no label position or segment is pending; ImportChartItem tests for this value
        ' before writing to a link.
        m_linkLabelPosition = -1
        m_linkLabelSegment = -1

        ' Palette bars are filled from index 0 in document order.
        m_paletteBarIndex = 0
    End Sub

#Region " Error Handling "

    ''' <summary>
    ''' Appends one message per line after a one-time "XML Import Errors:" header. Callers log and
    ''' carry on, so one run can collect many errors before ReadDocument writes them out together.
    ''' </summary>
    Private Sub LogError(ByVal theErrorMessage As String)
        ' Initialise the Error string if this if the first error.
        If m_errors Is Nothing Then
            m_errors = New StringBuilder("XML Import Errors:")
            m_errors.Append(ControlChars.NewLine)
        End If

        ' Append the error message.
        m_errors.Append(theErrorMessage)
        m_errors.Append(ControlChars.NewLine)
    End Sub

#End Region

    ''' <summary>
    ''' Runs one pass over the document. It validates the arguments, binds the chart, application
    ''' and reader to the fields, suspends redraw, and hands each top-level Chart element to
    ''' ImportChart while skipping every other element. The Finally block always restores redraw and
    ''' releases the fields. If errors were logged, it writes them to logFile or to a timestamped
    ''' file in the application's current directory. It then throws an XmlException naming that
    ''' file, so the caller sees a failure even though the chart was imported as far as possible.
    ''' </summary>
    Friend Sub ReadDocument(ByRef chart As LNChart, ByRef app As LNApplication, ByRef reader As XmlReader, ByVal currentPass As ReaderPassType, ByVal logFile As String)
        Dim errorStream As StreamWriter = Nothing

        ' The chart and the reader are required. The application may be Nothing, which only
        ' affects logging and palette bars.
        If chart Is Nothing Then
            Throw New ArgumentNullException("chart", "Argument cannot be null.")
        End If

        If reader Is Nothing Then
            Throw New ArgumentNullException("reader", "Argument cannot be null.")
        End If

        ' Only the two defined passes are accepted. Any other value is rejected before the
        ' hourglass or redraw state is touched, so nothing has to be undone.
        Select Case currentPass
            Case ReaderPassType.TemplateAndEnds, _
                 ReaderPassType.LinksAndPalettes
                ' Do nothing.

            Case Else
                ' The exception carries the parameter name, the numeric value and the enumeration
                ' type.
                Throw New System.ComponentModel.InvalidEnumArgumentException("currentPass", CType(currentPass, Integer), GetType(ReaderPassType))
        End Select

        m_chart = chart
        ' Cached so semantic type lookups do not go back through the chart for every GUID read
        ' later.
        m_typeManager = chart.SemanticTypeManager
        m_app = app
        m_reader = reader
        ' The hourglass shows the scanning text until a collection element replaces it with a more
        ' specific message.
        m_hourglass = m_helper.Application.StartHourGlass(Me.m_scanningDocumentMsg)
        With m_chart
            ' And (not AndAlso) evaluates all three counts. The grading mode is fixed here for the
            ' whole pass, before any String element can add to the collections.
            m_useGradingSystem = _
                (.GradeOne.Count = 0 And .GradeTwo.Count = 0 And .GradeThree.Count = 0)
            ' Redraw stays suspended while items are created. ResumeRedraw and ForceRedraw in the
            ' Finally block undo this on both success and failure.
            .SuspendRedraw()
        End With

        Try
            ' Only Chart elements are imported. Anything else at this level is skipped with all
            ' its descendants in one call.
            Do While (m_reader.Read)
                If (m_reader.NodeType = XmlNodeType.Element) Then
                    Select Case m_reader.Name
                        Case "Chart"
                            ' ImportChart consumes the Chart element's descendants and returns at
                            ' its end tag, so this loop continues with the Chart's siblings.
                            Me.ImportChart(currentPass)

                        Case Else
                            m_reader.Skip()

                    End Select
                End If
            Loop

        Finally

            ' Runs even when ImportChart throws, so the chart is never left with redraw suspended.
            m_chart.ResumeRedraw()
            m_chart.ForceRedraw()

            m_hourglass.EndHourGlass()

            ' References are released whether or not the pass succeeded; the next ReadDocument
            ' call sets them again from its arguments.
            If (Not (m_hourglass) Is Nothing) Then
                m_hourglass = Nothing
            End If

            If (Not (m_typeManager) Is Nothing) Then
                m_typeManager = Nothing
            End If

            If (Not (m_chart) Is Nothing) Then
                m_chart = Nothing
            End If

            If (Not (m_reader) Is Nothing) Then
                m_reader = Nothing
            End If

            ' Errors logged during the pass are reported only here, after the whole document has
            ' been processed.
            If (Not (m_errors) Is Nothing AndAlso m_errors.Length > 0) Then
                If (Not (m_app) Is Nothing) Then
                    ' Create a log file if one does not already exist.
                    If (logFile Is Nothing OrElse logFile.Length = 0) Then
                        logFile = Path.Combine(m_app.CurrentDirectory, Path.ChangeExtension(DateTime.Now.ToString("yyyyMMddTHHmmss"), ".log"))
                    End If

                    Try
                        ' The file is overwritten, not appended to, and written as UTF-16
                        ' (Encoding.Unicode).
                        errorStream = New StreamWriter(logFile, False, Encoding.Unicode)
                        ' The end marker goes into the buffer before it is written, so it appears
                        ' as the last line of the file.
                        Me.LogError("--- END OF LOG ---")

                        ' Write the errors stream to the log file.
                        errorStream.Write(m_errors.ToString)

                        m_errors = Nothing

                    Finally
                        ' The writer is closed even if writing fails.
                        If (Not (errorStream) Is Nothing) Then
                            errorStream.Close()
                        End If

                    End Try

                    m_errors = Nothing
                    m_app = Nothing

                End If

                ' This exception is thrown from the Finally block, so it replaces any exception
                ' already leaving the Try. The caller always receives this XmlException when
                ' errors were logged. When m_app is Nothing, nothing is written and logFile is
                ' passed through as given.
                With m_helper.Translator
                    Dim key As String = "Importer errors have been reported to %S"
                    ' IntlFormat substitutes logFile for the %S placeholder in the translated
                    ' message.
                    Throw New XmlException(.IntlFormat(key, New Object() {logFile}))
                End With

            Else
                If (Not (m_app) Is Nothing) Then
                    m_app = Nothing
                End If
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Imports one Chart element's content for the given pass. On the TemplateAndEnds pass, the
    ''' Chart element's own attributes set chart-wide options first. The main loop then reads every
    ''' descendant and dispatches by local name. Containers are either skipped on passes that do not
    ''' use them, or left open with a progress message so their children arrive in this same loop;
    ''' leaf elements go to their importers. Each element is handled inside its own Try, so a
    ''' failure is logged and import continues. The loop ends at the Chart's end tag.
    ''' </summary>
    Private Sub ImportChart(ByVal currentPass As ReaderPassType)
        Dim READ As Boolean = True
        Dim reader As XmlReader = m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim attributeName As String
        Dim viewport As LNViewport
        Dim ex As Exception
        ' Chart attributes are applied once, on the first pass; the second pass leaves them alone.
        If (currentPass = ReaderPassType.TemplateAndEnds) Then
            ' Each attribute is converted inside its own Try, so one malformed value is logged and
            ' the remaining attributes are still applied.
            Do While (reader.MoveToNextAttribute())
                attributeName = reader.Name
                reader.ReadAttributeValue()
                Try
                    Select Case attributeName
                        ' Read before any child element, so every definition imported later in
                        ' this pass already knows whether an Id is mandatory.
                        Case "IdReferenceLinking"
                            Me.m_idRefsEnabled = XmlConvert.ToBoolean(reader.Value)

                        ' Also read before the children, because ImportEntity and ImportChartItem
                        ' branch on this flag for every item.
                        Case "Rigorous"
                            Me.m_useRigorousFormat = XmlConvert.ToBoolean(reader.Value)

                        Case "BackColour"
                            m_chart.BackColour = XmlConvert.ToInt32(reader.Value)

                        Case "BlankLinkLabels"
                            m_chart.BlankLinkLabels = XmlConvert.ToBoolean(reader.Value)

                        Case "DefaultDate"
                            ' XmlConvert.ToDateTime with a single exact format. The value must
                            ' have exactly three fractional-second digits, as in
                            ' DefaultDateTimeFormat, or the conversion throws and the error is
                            ' logged.
                            m_chart.DefaultDate = XmlConvert.ToDateTime(reader.Value, Me.DefaultDateTimeFormat)

                        Case "DefaultLinkSpacing"
                            m_chart.DefaultLinkSpacing = XmlConvert.ToDouble(reader.Value)

                        Case "DefaultTickRate"
                            m_chart.DefaultTickRate = XmlConvert.ToDouble(reader.Value)

                        Case "GridVisibleOnAllViews"
                            m_chart.GridVisibleOnAllViews = XmlConvert.ToBoolean(reader.Value)

                        Case "GridHeightSize"
                            m_chart.GridHeightSize = XmlConvert.ToDouble(reader.Value)

                        Case "GridWidthSize"
                            m_chart.GridWidthSize = XmlConvert.ToDouble(reader.Value)

                        Case "SnapToGrid"
                            m_chart.SnapToGrid = XmlConvert.ToBoolean(reader.Value)

                        Case "HideMatchingTimeZoneFormat"
                            m_chart.HideMatchingTimeZoneFormat = XmlConvert.ToBoolean(reader.Value)

                        ' Read here so that a later TimeZone child of the Chart element can check
                        ' it; a chart-level TimeZone is ignored when the chart uses the local
                        ' zone.
                        Case "UseLocalTimeZone"
                            m_chart.UseLocalTimeZone = XmlConvert.ToBoolean(reader.Value)

                        Case "LabelRule"
                            ' XmlChartConvert maps the attribute text to the chart's
                            ' merge-and-paste rule enumeration; unrecognised text is handled by
                            ' that converter.
                            m_chart.LabelRule = XmlChartConvert.ToLabelMergeAndPasteRule(reader.Value)

                        Case "LabelSumNumericLinks"
                            m_chart.LabelSumNumericLinks = XmlConvert.ToBoolean(reader.Value)

                        Case "ShowAllFlag"
                            m_chart.RevealHidden = XmlConvert.ToBoolean(reader.Value)

                        Case "ShowPages"
                            m_chart.ShowPages = XmlConvert.ToBoolean(reader.Value)

                        ' The time bar flag belongs to a view. It goes to the current view, or to
                        ' the first view when none is current, and only when that view is an
                        ' LNGraphicViewport.
                        Case "TimeBarVisible"
                            viewport = m_chart.Viewports.CurrentView
                            If (viewport Is Nothing AndAlso m_chart.Viewports.Count > 0) Then
                                viewport = m_chart.Viewports(0)
                            End If

                            If (viewport Is Nothing) Then
                                ' Exit Select ends only this attribute's handling; the attribute
                                ' loop carries on with the next attribute.
                                Exit Select
                            End If

                            If (TypeOf viewport Is LNGraphicViewport) Then
                                Dim gv As LNGraphicViewport = DirectCast(viewport, LNGraphicViewport)
                                gv.TimeBarVisible = XmlConvert.ToBoolean(reader.Value)
                            End If

                        Case "UseDefaultLinkSpacing"
                            m_chart.UseDefaultLinkSpacingWhenDragging = XmlConvert.ToBoolean(reader.Value)

                        Case "UseWiringHeightForThemeIcon"
                            m_chart.UseWiringHeightForThemeIcon = XmlConvert.ToBoolean(reader.Value)

                        Case "WiringDistanceFar"
                            m_chart.WiringDistanceFar = XmlConvert.ToDouble(reader.Value)

                        Case "WiringDistanceNear"
                            m_chart.WiringDistanceNear = XmlConvert.ToDouble(reader.Value)

                        Case "WiringHeight"
                            m_chart.WiringHeight = XmlConvert.ToDouble(reader.Value)

                        Case "WiringSpacing"
                            m_chart.WiringSpacing = XmlConvert.ToDouble(reader.Value)

                        Case "CoverSheetShowOnOpen"
                            m_chart.CoverSheetShowOnOpen = XmlConvert.ToBoolean(reader.Value)
                    End Select

                Catch ex

                    Me.LogError(ex.Message)

                End Try

            Loop

        End If

        ' READ becomes False only on a non-element node at or above the Chart element's depth. The
        ' loop therefore walks all descendants, including those of containers that were left open.
        Do While (READ AndAlso reader.Read())
            ' A per-element Try: an exception from any importer is logged, and the reader then
            ' skips from wherever that importer stopped.
            Try
                Select Case reader.NodeType
                    Case XmlNodeType.Element

                        Select Case reader.LocalName

                            ' Library catalogues are loaded on the first pass only, before the
                            ' types that may refer to them.
                            Case "LibraryCatalogue"
                                If currentPass = ReaderPassType.TemplateAndEnds _
                                    Then

                                    ' A LibraryCatalogue in another namespace is not consumed. The
                                    ' next Read enters its children, which fall to Case Else and
                                    ' are skipped.
                                    If Not reader.NamespaceURI.Equals(LcxNamespace) Then
                                        Exit Select
                                    End If

                                    ImportLibraryCatalogue()

                                Else
                                    reader.Skip()
                                End If

                            ' Handled on both passes: ImportChartItem creates ends on the first
                            ' pass and links on the second.
                            Case "ChartItem"
                                Me.ImportChartItem(currentPass)

                            ' Not skipped on either pass, so the ChartItem children reach this
                            ' loop each time; the message is shown only on the first pass.
                            Case "ChartItemCollection"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    If (Not m_hourglass Is Nothing) Then
                                        m_hourglass.SetMessage(m_chartItemsMsg)
                                    End If
                                End If

                            ' ImportConnection throws when the link it names has not been
                            ' imported. ConnectionCollection below therefore lets connections
                            ' through only on the second pass, when links are created.
                            Case "Connection"
                                ImportConnection(currentPass)

                            ' Left open on the LinksAndPalettes pass so its Connection children
                            ' reach this loop. On the first pass it is skipped with all its
                            ' children.
                            Case "ConnectionCollection"
                                If currentPass = ReaderPassType.LinksAndPalettes _
                                    Then
                                    Exit Select
                                End If
                                reader.Skip()

                            ' Junction styles belong to themes created on the first pass. Their
                            ' container, JunctionCollection, is entered only on the second pass.
                            Case "ThemeJunctions"
                                ImportJunctionCollection()

                            Case "JunctionCollection"
                                If currentPass = ReaderPassType.LinksAndPalettes _
                                    Then
                                    Exit Select
                                Else
                                    reader.Skip()
                                End If

                            ' Strength definitions reach this point only on the first pass, when
                            ' StrengthCollection is left open, so styles read later can find them
                            ' by name.
                            Case "Strength"
                                ImportStrength()

                            ' Left open on the first pass so its Strength children are imported.
                            ' Skipped on the second pass so strengths are not registered in
                            ' m_idRefs a second time.
                            Case "StrengthCollection"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    Exit Select
                                End If
                                reader.Skip()

                            ' Attribute classes, entity types and link types are defined only on
                            ' the first pass, when their collections are left open, ahead of the
                            ' items that use them.
                            Case "AttributeClass"
                                ImportAttributeClass()

                            Case "AttributeClassCollection"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    If (Not m_hourglass Is Nothing) Then
                                        m_hourglass.SetMessage(m_attributeClassesMsg)
                                    End If
                                Else
                                    reader.Skip()
                                End If

                            Case "EntityType"
                                ImportEntityType()

                            Case "EntityTypeCollection"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    If (Not m_hourglass Is Nothing) Then
                                        m_hourglass.SetMessage(m_entityTypesMsg)
                                    End If
                                Else
                                    reader.Skip()
                                End If

                            Case "LinkType"
                                ImportLinkType()

                            Case "LinkTypeCollection"
                                If currentPass = ReaderPassType.TemplateAndEnds Then

                                    If Not m_hourglass Is Nothing Then
                                        m_hourglass.SetMessage(Me.m_linkTypesMsg)
                                    End If
                                Else
                                    ' Skip any other pass.
                                    reader.Skip()
                                End If

                            ' Palettes refer to attribute classes and types by name, so they are
                            ' imported on the second pass, after those definitions exist.
                            Case "Palette"
                                ImportPalette()

                            Case "PaletteCollection"
                                If (currentPass = ReaderPassType.LinksAndPalettes) Then
                                    If (Not m_hourglass Is Nothing) Then
                                        m_hourglass.SetMessage(m_palettesMsg)
                                    End If
                                Else
                                    reader.Skip()
                                End If

                            ' Palette bars are read on the second pass together with the palettes
                            ' they display.
                            Case "PaletteBar"
                                ImportPaletteBar()

                            Case "PaletteBarCollection"
                                If (currentPass = ReaderPassType.LinksAndPalettes) Then
                                    Exit Select
                                End If
                                reader.Skip()

                            ' Database proxies are defined on the first pass, so keys on entities
                            ' and links can resolve them.
                            Case "DatabaseProxy"
                                ImportDatabaseProxy()

                            Case "DatabaseProxyCollection"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    If (Not m_hourglass Is Nothing) Then
                                        m_hourglass.SetMessage(m_databaseProxiesMsg)
                                    End If
                                Else
                                    reader.Skip()
                                End If

                            ' Date/time format definitions are imported on the first pass, before
                            ' item styles refer to them by name or reference.
                            Case "DateTimeFormat"
                                ImportDateTimeFormat()

                            Case "DateTimeFormatCollection"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    If (Not m_hourglass Is Nothing) Then
                                        m_hourglass.SetMessage(m_dateTimeFormatsMsg)
                                    End If
                                Else
                                    reader.Skip()
                                End If

                            ' A ConnectionStyle directly under the chart sets the chart's default
                            ' connection style. The style is fetched, edited by
                            ' ImportConnectionStyle and assigned back; every style in this file
                            ' follows the same fetch, edit and assign pattern.
                            Case "ConnectionStyle"
                                Dim connectionStyle As New XmlConnectionStyle
                                Dim chartConnectionStyle As LNConnectionStyle = m_chart.CurrentConnectionStyle

                                Me.ImportConnectionStyle(connectionStyle, chartConnectionStyle)

                                m_chart.CurrentConnectionStyle = chartConnectionStyle

                            ' Each Current...Style element edits the chart's default style for one
                            ' item kind. These elements are reached only when
                            ' CurrentStyleCollection was left open, on the first pass.
                            Case "CurrentBoxStyle"
                                ImportCurrentBoxStyle()

                            Case "CurrentCircleStyle"
                                Me.ImportCurrentCircleStyle()

                            Case "CurrentEventStyle"
                                Me.ImportCurrentEventStyle()

                            Case "CurrentIconStyle"
                                Me.ImportCurrentIconStyle()

                            Case "CurrentLabelStyle"
                                Me.ImportCurrentLabelStyle()

                            Case "CurrentLinkStyle"
                                Me.ImportCurrentLinkStyle()

                            Case "CurrentOleItemStyle"
                                Me.ImportCurrentOleItemStyle()

                            Case "CurrentTextBlockStyle"
                                Me.ImportCurrentTextBlockStyle()

                            Case "CurrentThemeStyle"
                                Me.ImportCurrentThemeStyle()

                            Case "CurrentStyleCollection"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    If (Not m_hourglass Is Nothing) Then
                                        m_hourglass.SetMessage(m_defaultStylesMsg)
                                    End If
                                Else
                                    reader.Skip()
                                End If

                            ' ImportString registers the string's Id with the current index. The
                            ' counter is advanced afterwards, so the next String sees its own
                            ' position.
                            Case "String"
                                Me.ImportString()
                                m_stringIndex += 1

                            ' Grade and source-hint elements choose the target collection for the
                            ' following String elements and restart the position count at 0.
                            Case "GradeOne"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    Me.m_stringCollection = m_chart.GradeOne
                                    Me.m_stringIndex = 0
                                Else
                                    reader.Skip()
                                End If

                            Case "GradeTwo"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    m_stringCollection = m_chart.GradeTwo
                                    m_stringIndex = 0
                                Else
                                    reader.Skip()
                                End If

                            Case "GradeThree"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    m_stringCollection = m_chart.GradeThree
                                    m_stringIndex = 0
                                Else
                                    reader.Skip()
                                End If

                            ' Source hints use the same String handling as the grades.
                            Case "SourceHints"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    m_stringCollection = m_chart.SourceHints
                                    m_stringIndex = 0
                                Else
                                    reader.Skip()
                                End If

                            ' Container only; its String children are handled above.
                            Case "StringCollection"
                                ' do nothing

                            Case "TimeZone"
                                ' Applied only when UseLocalTimeZone is False. The Chart
                                ' attributes set that value earlier in this pass.
                                If (currentPass = ReaderPassType.TemplateAndEnds AndAlso Not m_chart.UseLocalTimeZone) Then
                                    m_chart.TimeZone = Me.ImportTimeZone
                                Else
                                    reader.Skip()
                                End If

                            Case "TimeBar"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    Me.ImportTimeBar()
                                Else
                                    reader.Skip()
                                End If

                            Case "PrintSettings"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    Me.ImportPrintSettings()
                                Else
                                    reader.Skip()
                                End If

                            ' Custom properties are handled on every pass. ImportCustomProperty
                            ' skips names the chart already holds, so the second pass does not
                            ' overwrite values set by the first.
                            Case "CustomProperty"
                                ImportCustomProperty()

                            Case "CustomPropertyCollection"
                                ' do nothing

                            Case "Field"
                                ' Summary fields are reached only when Summary is left open, which
                                ' happens on the first pass.
                                ImportSummaryField()

                            Case "FieldCollection"
                                ' do nothing

                            Case "Summary"
                                If (currentPass = ReaderPassType.TemplateAndEnds) Then
                                    Exit Select
                                End If

                                reader.Skip()

                            Case "LegendDefinition"
                                If currentPass = ReaderPassType.TemplateAndEnds Then
                                    ImportLegendDefinition()
                                Else
                                    reader.Skip()
                                End If

                            ' A Font directly under the chart becomes the chart's attribute style.
                            Case "Font"
                                If currentPass = ReaderPassType.TemplateAndEnds Then
                                    Me.m_chart.AttributeStyle = Me.ImportFont()
                                Else
                                    ' Skip any other pass.
                                    reader.Skip()
                                End If

                            ' Unknown elements are skipped with all their descendants.
                            Case Else
                                reader.Skip()

                        End Select

                    Case Else
                        ' End tags, whitespace and text only update the stop condition.
                        READ = (reader.Depth > parentDepth)

                End Select
            Catch ex
                LogError(ex.Message)
                ' Skip moves past the element the reader is on, so the failing element's remaining
                ' content is not read.
                reader.Skip()
            End Try

        Loop

    End Sub

    ''' <summary>
    ''' Loads a library catalogue into the chart's semantic types. The entire element is read as XML
    ''' text, loaded into a new CSemanticTypeManager, and merged into the chart's manager.
    ''' ReadOuterXml leaves the reader after the element, so ImportChart never sees its children.
    ''' </summary>
    Private Sub ImportLibraryCatalogue()

        ' When the chart has no semantic type manager, the element is not consumed, and the
        ' caller's loop walks through its children and skips them.
        If Me.m_chart.SemanticTypeManager IsNot Nothing Then

            Dim libraryCatalogueTypeManager As Interop.i2SemanticType.CSemanticTypeManager = New Interop.i2SemanticType.CSemanticTypeManager()

            libraryCatalogueTypeManager.LoadXml(Me.m_reader.ReadOuterXml)

            ' The loaded manager is cast to LNSemanticTypeManager so it can be passed to Merge on
            ' the chart's manager.
            Me.m_chart.SemanticTypeManager.Merge(CType(libraryCatalogueTypeManager, LNSemanticTypeManager), True)

        End If

    End Sub

#Region " Chart Items "

    ''' <summary>
    ''' Imports one ChartItem element for the current pass. Its attributes go into an XmlChartItem.
    ''' An End child (first pass) or Link child (second pass) creates the chart item and sets
    ''' m_chartItem, and isTemplatePass records that this pass created one. Only after that are
    ''' AttributeCollection, CIStyle and TimeZone children read, so they must follow End or Link in
    ''' the document. After the children, the collected properties are applied, pending key and
    ''' entity merges run, and a held link label position or segment is written.
    ''' </summary>
    Private Sub ImportChartItem(ByVal currentPass As ReaderPassType)

        Dim isTemplatePass As Boolean = False
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim chartItem As New XmlChartItem
        Dim chartItemStyle As LNCIStyle
        Dim timeZone As LNTimeZone
        Dim READ As Boolean = True

        ' Read the chart item attributes.
        chartItem.ReadAttributeValues(reader)

        timeZone = Nothing

        ' With IdReferenceLinking, a ChartItem without an Id fails before any child is read.
        ' ImportChart logs the exception and skips the element.
        If Me.m_idRefsEnabled Then
            If Not chartItem.IdSpecified Then
                Throw New XmlException("IDREF not specified.")
            End If
        End If

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "End"
                            ' True only when this End is handled on the first pass. The flag then
                            ' opens the later children and the final property block.
                            isTemplatePass = (currentPass = ReaderPassType.TemplateAndEnds)
                            If (isTemplatePass) Then
                                Me.ImportEnd(chartItem)
                            Else
                                ' Skip any other pass.
                                reader.Skip()
                            End If

                        Case "Link"
                            ' For a link the flag means the item was created on the second pass.
                            ' The same flag gates the later children and the property block.
                            isTemplatePass = (currentPass = ReaderPassType.LinksAndPalettes)
                            If (isTemplatePass) Then
                                Me.ImportLink(chartItem)
                            Else
                                ' Skip any other pass.
                                reader.Skip()
                            End If

                        ' Left open only after the item exists, so its Attribute children arrive
                        ' here and are applied to m_chartItem; otherwise it is skipped whole.
                        Case "AttributeCollection"
                            If (Not isTemplatePass) Then
                                reader.Skip()
                            End If

                        Case "Attribute"
                            ' ImportAttribute reads only attributes, so the reader stays on this
                            ' element and the loop moves on to its next sibling.
                            Me.ImportAttribute()

                        ' The item's style is fetched, edited by ImportChartItemStyle and assigned
                        ' back. When there is no item to style, the element is skipped.
                        Case "CIStyle"
                            If (isTemplatePass) Then
                                If (Not m_chartItem Is Nothing) Then
                                    chartItemStyle = Me.m_chartItem.Style
                                    Me.ImportChartItemStyle(chartItem.Style, chartItemStyle)
                                    m_chartItem.Style = chartItemStyle
                                Else
                                    reader.Skip()
                                End If
                            Else
                                reader.Skip()
                            End If

                        Case "TimeZone"
                            If (isTemplatePass) Then
                                ' Held until the end and applied with the other properties, after
                                ' the item exists.
                                timeZone = Me.ImportTimeZone()
                            Else
                                reader.Skip()
                            End If

                        Case Else
                            reader.Skip()

                    End Select

                    ' Also checked after each element, because an importer may leave the reader on
                    ' the ChartItem's own end tag.
                    READ = (reader.Depth > parentDepth)

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

        ' Properties are applied only on the pass that created the item. On the other pass, the
        ' ChartItem element changes nothing.
        If (isTemplatePass) Then
            ' Set the Chart Item properties on the new item.
            If (Not Me.m_chartItem Is Nothing) Then
                With chartItem

                    ' Ordered is reset to False first, so it ends up True only when the document
                    ' says so.
                    Me.m_chartItem.Ordered = False

                    If (.DescriptionSpecified) Then
                        Me.m_chartItem.Description = .Description
                    End If

                    ' An explicit index wins over a reference. The reference resolves through
                    ' m_idRefs to the index ImportString registered; a reference that was never
                    ' registered gives CInt(Nothing), which is 0.
                    If (.GradeOneIndexSpecified) Then
                        Me.m_chartItem.GradeOneIndex = .GradeOneIndex
                    ElseIf (.GradeOneIdRefSpecified) Then
                        Me.m_chartItem.GradeOneIndex = CInt(Me.m_idRefs(.GradeOneIdRef))
                    End If

                    ' Same rule for the second grade: the index first, then the reference resolved
                    ' to a registered string index.
                    If (.GradeTwoIndexSpecified) Then
                        Me.m_chartItem.GradeTwoIndex = .GradeTwoIndex
                    ElseIf (.GradeTwoIdRefSpecified) Then
                        Me.m_chartItem.GradeTwoIndex = CInt(Me.m_idRefs(.GradeTwoIdRef))
                    End If

                    ' Same rule for the third grade.
                    If (.GradeThreeIndexSpecified) Then
                        Me.m_chartItem.GradeThreeIndex = .GradeThreeIndex
                    ElseIf (.GradeThreeIdRefSpecified) Then
                        Me.m_chartItem.GradeThreeIndex = CInt(Me.m_idRefs(.GradeThreeIdRef))
                    End If

                    If (.PositionSpecified) Then
                        Me.m_chartItem.Xposition = .Position
                    End If

                    If (.SourceReferenceSpecified) Then
                        Me.m_chartItem.SourceReference = .SourceReference
                    End If

                    If (.SourceTypeSpecified) Then
                        Me.m_chartItem.SourceType = .SourceType
                    End If

                    If (.HasDateSpecified) Then
                        Me.m_chartItem.DateSet = .HasDate
                    End If

                    If (.HasTimeSpecified) Then
                        Me.m_chartItem.TimeSet = .HasTime
                    End If

                    ' Only a time zone read from a child element is applied; otherwise the item
                    ' keeps the zone it was created with.
                    If (Not (timeZone) Is Nothing) Then
                        m_chartItem.TimeZone = timeZone
                    End If

                    If (.DateTimeDescriptionSpecified) Then
                        Me.m_chartItem.DateTimeDescription = .DateTimeDescription
                    End If

                    If (.DateTimeValueSpecified) Then
                        Me.m_chartItem.DateTime = .DateTimeValue
                    End If

                    If (.IsOrderedSpecified) Then
                        Me.m_chartItem.Ordered = .IsOrdered
                    End If

                    If (.IsShownSpecified) Then
                        Me.m_chartItem.Shown = .IsShown
                    End If

                    ' Selection is applied only to items that report CanSelect.
                    If (Me.m_chartItem.CanSelect AndAlso .IsSelectedSpecified) Then
                        Me.m_chartItem.Selected = .IsSelected
                    End If

                End With

                ' Merging is skipped in rigorous mode, where duplicates are errors instead.
                If (Not Me.m_useRigorousFormat) Then
                    ' Key merges run first because they can replace m_chartItem with the item that
                    ' already holds the keys; MergeEntities then acts on that item.
                    If (Me.m_mergeKeysEnabled) Then
                        ' Merge Database Keys. 
                        Me.MergeDatabaseKeys()
                    End If

                    ' MergeEntities folds the new entity into the one recorded in m_mergeId, after
                    ' all the properties above have been set on the new entity.
                    If (Me.m_mergeEnabled) Then
                        Me.MergeEntities()

                    End If
                End If

                ' The same bit test that ImportDatabaseKey and ImportCard use to recognise a link;
                ' only links take a label position or segment.
                If (CInt(Me.m_chartItem.ItemType) And 4) = 4 Then
                    Dim link As LNLink = DirectCast(Me.m_chartItem, LNLink)

                    ' Each held value is cleared after use, so it cannot reach the next link.
                    If (Me.m_linkLabelPosition <> -1) Then
                        link.LabelPos = Me.m_linkLabelPosition
                        Me.m_linkLabelPosition = -1
                    End If

                    If (Me.m_linkLabelSegment <> -1) Then
                        link.LabelSegment = Me.m_linkLabelSegment
                        Me.m_linkLabelSegment = -1
                    End If

                End If
            End If
        End If
    End Sub

#Region " Ends "

    ''' <summary>
    ''' Reads an End element's attributes, such as position and Z, into an XmlEnd tied to the chart
    ''' item. Each Entity or Label child is imported with that end. The loop ends at the first
    ''' non-element node no deeper than the End element.
    ''' </summary>
    Private Sub ImportEnd(ByVal item As XmlChartItem)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        ' The brackets are needed because End is a Visual Basic keyword.
        Dim [end] As New XmlEnd(item)

        ' * Read the chart item attributes. *
        [end].ReadAttributeValues(reader)

        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "Entity"
                            Me.ImportEntity([end])

                        Case "Label"
                            Me.ImportLabel([end])

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select

        Loop

    End Sub

#Region " Entities "

    ''' <summary>
    ''' Creates one entity from an Entity element. First it decides on merging. Outside rigorous
    ''' mode, an Identity already on the chart gets a fresh unique identity and the existing entity
    ''' becomes the merge target, as does an entity whose EntityId is already registered; in
    ''' rigorous mode a repeated Identity throws. The children then create the representation (box,
    ''' circle, event, icon, OLE item, text block or theme) with its keys and cards, falling back to
    ''' an icon. Finally the entity's ids are registered so links and other references can find it.
    ''' </summary>
    Private Sub ImportEntity(ByVal [end] As XmlEnd)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim entity As New XmlEntity([end])
        Dim hasType As Boolean

        ' * Read the chart item attributes. *
        entity.ReadAttributeValues(reader)

        ' Either the ChartItem Id or the EntityId must be present, since one of them is what later
        ' links refer to.
        If Not entity.End.ChartItem.IdSpecified AndAlso Not entity.EntityIdSpecified Then
            Throw New XmlException("IDREF not specified: {Entity, Label: " & entity.End.ChartItem.Label & ", Identity: " & entity.Identity & "}.")
        End If

        If (Not Me.m_useRigorousFormat) Then
            Dim existingEntity As LNEntity = m_chart.FindEntityByIdentity(entity.Identity)
            If (existingEntity IsNot Nothing) Then
                ' The new entity takes a generated identity, so it can be created beside the
                ' existing one; MergeEntities later folds it into the existing entity.
                entity.UniqueIdentity = m_chart.GenerateUniqueIdentity()

                Me.m_mergeEnabled = True
                Me.m_mergeId = existingEntity.Id

            ElseIf entity.EntityIdSpecified AndAlso m_idRefs.ContainsKey(entity.EntityId) Then

                ' The EntityId was registered earlier in this import, so this Entity repeats one
                ' already created. The stored chart item id becomes the merge target.
                Dim id As Integer = CInt(m_idRefs(entity.EntityId))
                Dim chartItem As LNChartItem = m_chart.FindChartItemById(id)

                Me.m_mergeEnabled = True
                Me.m_mergeId = chartItem.Id

            End If
        Else
            ' This is a rigorous test so regardless of "match against identity"
            ' we want to fail on duplicate identities.
            Dim existingEntity As LNEntity = m_chart.FindEntityByIdentity(entity.Identity)
            If (existingEntity IsNot Nothing) Then
                ' Rigorous mode treats any Identity already on the chart as an error.
                Throw New XmlException("Duplicate entity found: Identity (" & entity.Identity & ")")
            End If
        End If

        ' hasType records whether a representation was created. DatabaseKey and Card need it, and
        ' the collection handler and the block after the loop create an icon while it is still
        ' False.
        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "Box"
                            Me.ImportBox(entity)
                            hasType = True

                        Case "Circle"
                            Me.ImportCircle(entity)
                            hasType = True

                        Case "Event"
                            Me.ImportEvent(entity)
                            hasType = True

                        Case "Icon"
                            Me.ImportIcon(entity)
                            hasType = True

                        Case "OleItem"
                            ' A failing OLE item is logged here rather than ending the entity.
                            ' hasType stays False, so the entity falls back to an icon.
                            Try
                                Me.ImportOleItem(entity)
                                hasType = True
                            Catch ex As Exception
                                LogError(ex.Message)
                                hasType = False
                            End Try

                        Case "TextBlock"
                            Me.ImportTextBlock(entity)
                            hasType = True

                        Case "Theme"
                            Me.ImportTheme(entity)
                            hasType = True

                        Case "DatabaseKey"
                            ' Keys and cards need an item to attach to. Without one the element is
                            ' not consumed, and its children fall to Case Else and are skipped.
                            If hasType Then
                                Me.ImportDatabaseKey()
                            End If

                        Case "Card"
                            If hasType Then
                                Me.ImportCard()
                            End If

                        Case "DatabaseKeyCollection", _
                             "CardCollection"
                            ' Reaching the key or card collection with no representation means the
                            ' document gave none. An icon with the current icon style is created
                            ' here, so the keys and cards that follow have an item.
                            If Not hasType Then
                                With entity
                                    Dim resizeAreaIcon As LNIcon

                                    ' Create a new icon.
                                    resizeAreaIcon = m_chart.CreateIcon( _
                                        m_chart.CurrentIconStyle, _
                                        .End.X, .End.Y, .End.ChartItem.Label, _
                                        .UniqueIdentity)

                                    resizeAreaIcon.LabelIsIdentity = entity.LabelIsIdentity
                                    resizeAreaIcon.Z = entity.End.Z

                                    m_chartItem = resizeAreaIcon
                                    hasType = True
                                End With
                            End If

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select

        Loop

        With entity

            ' If we have a label and it has no type create an icon.
            ' This default behaviour would occur if a user imports
            ' CXT or XML.
            If (Not hasType) Then

                Dim defaultIcon As LNIcon

                ' Create a new icon.
                defaultIcon = m_chart.CreateIcon( _
                    m_chart.CurrentIconStyle, _
                    .End.X, .End.Y, .End.ChartItem.Label, _
                    .UniqueIdentity)

                defaultIcon.LabelIsIdentity = entity.LabelIsIdentity

                defaultIcon.Z = entity.End.Z

                Me.m_chartItem = defaultIcon
                hasType = True

            End If

            ' And evaluates both parts. The semantic type is applied only when the item is an
            ' LNEntity and the type manager finds the GUID.
            If (.SemanticTypeGUIDSpecified And TypeOf m_chartItem Is LNEntity) Then
                Dim type As LNEntitySemanticType

                type = DirectCast(Me.m_typeManager.FindSemanticType(.SemanticTypeGUID), LNEntitySemanticType)

                Dim curItem As LNEntity = DirectCast(m_chartItem, LNEntity)

                If Not curItem Is Nothing AndAlso Not type Is Nothing Then
                    curItem.SemanticType = type
                End If

            End If

        End With

        ' The id that references to this entity will resolve to.
        Dim mergeKey As Integer


        ' ID-REFs used in Entities.
        If (Not Me.m_useRigorousFormat) Then
            If (Not Me.m_useRigorousFormat) AndAlso Me.m_mergeEnabled Then
                mergeKey = Me.m_mergeId
            Else
                mergeKey = Me.m_chartItem.Id
            End If

            ' Add the entityId reference if one existed.
            ' This will be used by the connection mapper.
            If (entity.EntityIdSpecified AndAlso Not Me.m_idRefs.Contains(entity.EntityId)) Then
                ' The first registration of an EntityId wins; repeats are not added again.
                Me.m_idRefs.Add(entity.EntityId, mergeKey)
            End If

            ' Add the entityId to the identity map
            If (entity.EntityIdSpecified AndAlso _
                 entity.IdentitySpecified AndAlso _
                 Not Me.m_identityIdRefs.Contains(entity.EntityId)) Then

                ' Records EntityId → Identity for ImportLink's fallback route.
                Me.m_identityIdRefs.Add(entity.EntityId, entity.Identity)
            End If

            ' Add the identity to the identity map
            If (entity.IdentitySpecified AndAlso _
                Not Me.m_identityRefs.ContainsKey(entity.Identity)) Then

                ' Records Identity → chart item id; the first entity with a given Identity wins.
                Me.m_identityRefs.Add(entity.Identity, mergeKey)
            End If

            ' Add the chartItemId reference if one existed.
            ' This will be used by Notes and other chart items
            ' that have links connected to them and they are 
            ' not an entity sub-item.
            ' eg. Link <int entityId="4" identity="Test" type="EntityType"/>
            If (entity.End.ChartItem.IdSpecified AndAlso Not Me.m_idRefs.Contains(entity.End.ChartItem.Id)) Then
                ' The ChartItem Id is registered under the same merge key, so links naming either
                ' id reach the same item.
                Me.m_idRefs.Add(entity.End.ChartItem.Id, mergeKey)
            End If

        Else
            ' Add the entityId reference if one existed.
            ' This will be used by the connection mapper.
            If (entity.EntityIdSpecified) Then
                ' In rigorous mode the EntityId is added without a Contains check. A repeated
                ' EntityId makes Hashtable.Add throw, and ImportChart logs the entity's element as
                ' an error.
                Me.m_idRefs.Add(entity.EntityId, Me.m_chartItem.Id)
            End If

            ' Add the chartItemId reference if one existed.
            ' This will be used by Notes and other chart items
            ' that have links connected to them and they are 
            ' not an entity sub-item.
            ' eg. Link <int entityId="4" identity="Test" type="EntityType"/>
            If (entity.End.ChartItem.IdSpecified AndAlso Not Me.m_idRefs.ContainsKey(entity.End.ChartItem.Id)) Then
                ' The ChartItem Id maps straight to the created item's id, since no merge target
                ' exists in rigorous mode.
                Me.m_idRefs.Add(entity.End.ChartItem.Id, Me.m_chartItem.Id)
            End If
        End If

    End Sub

#Region " Box "

    ''' <summary>
    ''' Creates a box entity. The chart's current box style is the starting point, and a BoxStyle
    ''' child edits it. CreateBox then uses that style with the End position, label, unique
    ''' identity, and the width and height read from the Box element. Optional values are applied
    ''' only when present. The new box becomes m_chartItem for the keys and cards that follow.
    ''' </summary>
    Private Sub ImportBox(ByVal entity As XmlEntity)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        ' The local named circle holds the XmlBox read from this element.
        Dim circle As New XmlBox(entity)
        Dim box As LNBox
        Dim chartBoxStyle As LNBoxStyle

        ' * Read the chart item attributes. *
        circle.ReadAttributeValues(reader)

        ' Fetched before the children, so a BoxStyle child edits it before CreateBox uses it.
        chartBoxStyle = m_chart.CurrentBoxStyle

        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "BoxStyle"
                            Me.ImportBoxStyle(circle.Style, chartBoxStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select

        Loop

        With circle
            ' Create a new entity.
            box = m_chart.CreateBox( _
                chartBoxStyle, _
                .Entity.End.X, _
                .Entity.End.Y, _
                .Entity.End.ChartItem.Label, _
                .Entity.UniqueIdentity, _
                .Width, _
                .Height)

            ' Each optional value is set only when specified, keeping what CreateBox gave
            ' otherwise.
            If .DepthSpecified Then
                box.Depth = .Depth
            End If

            If (.Entity.LabelIsIdentitySpecified) Then
                box.LabelIsIdentity = .Entity.LabelIsIdentity
            End If

            If .TextXSpecified Then
                box.TextX = .TextX
            End If

            If .TextYSpecified Then
                box.TextY = .TextY
            End If

            If (.Entity.End.ZSpecified) Then
                box.Z = .Entity.End.Z
            End If
        End With

        ' The box becomes the target for the DatabaseKey and Card elements that ImportEntity reads
        ' next.
        Me.m_chartItem = box

    End Sub

#End Region

#Region " Circle "

    ''' <summary>
    ''' Creates a circle entity in the same way as ImportBox. The starting point is the current
    ''' circle style as edited by a CircleStyle child; no size arguments are passed to CreateCircle.
    ''' </summary>
    Private Sub ImportCircle(ByVal entity As XmlEntity)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim circle As New XmlCircle(entity)
        Dim circleEntity As LNCircle
        Dim chartCircleStyle As LNCircleStyle

        ' Fetched before the children, so a CircleStyle child edits it before CreateCircle uses
        ' it.
        chartCircleStyle = m_chart.CurrentCircleStyle

        Do While (isTemplatePass AndAlso reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CircleStyle"
                            Me.ImportCircleStyle(circle.Style, chartCircleStyle)

                        Case Else
                            reader.Skip()

                    End Select
                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select

        Loop

        With circle
            ' CreateCircle takes the style, End position, label and unique identity.
            ' LabelIsIdentity and Z follow only when the document specified them.
            circleEntity = m_chart.CreateCircle(chartCircleStyle, _
                    .Entity.End.X, .Entity.End.Y, .Entity.End.ChartItem.Label, _
                    .Entity.UniqueIdentity)

            If (.Entity.LabelIsIdentitySpecified) Then
                circleEntity.LabelIsIdentity = .Entity.LabelIsIdentity
            End If

            If (.Entity.End.ZSpecified) Then
                circleEntity.Z = .Entity.End.Z
            End If

        End With

        ' The circle becomes m_chartItem for the keys and cards that follow.
        Me.m_chartItem = circleEntity
    End Sub

#End Region

#Region " Event "

    ''' <summary>
    ''' Creates an event entity from the current event style, as edited by an EventStyle child, at
    ''' the End position.
    ''' </summary>
    Private Sub ImportEvent(ByVal entity As XmlEntity)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim eventEntity As LNEvent
        Dim chartEventStyle As LNEventStyle
        Dim event_ As New XmlEvent(entity)

        ' Fetched before the children, so an EventStyle child edits it before CreateEvent uses it.
        chartEventStyle = m_chart.CurrentEventStyle

        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "EventStyle"
                            Me.ImportEventStyle(event_.Style, chartEventStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select

        Loop

        With event_
            eventEntity = m_chart.CreateEvent(chartEventStyle, _
                .Entity.End.X, .Entity.End.Y, .Entity.End.ChartItem.Label, _
                .Entity.UniqueIdentity)

            If (.Entity.LabelIsIdentitySpecified) Then
                eventEntity.LabelIsIdentity = .Entity.LabelIsIdentity
            End If

            If (.Entity.End.ZSpecified) Then
                eventEntity.Z = .Entity.End.Z
            End If

        End With

        ' The event becomes m_chartItem for the keys and cards that follow.
        Me.m_chartItem = eventEntity

    End Sub

#End Region

#Region " Icon "

    ''' <summary>
    ''' Creates an icon entity from the current icon style, as edited by an IconStyle child. The
    ''' label offsets TextX and TextY from the Icon element are applied when present.
    ''' </summary>
    Private Sub ImportIcon(ByVal entity As XmlEntity)
        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth

        Dim chartIconStyle As LNIconStyle
        Dim icon As New XmlIcon(entity)

        Dim newIcon As LNIcon

        ' * Read the chart item attributes. *
        icon.ReadAttributeValues(reader)

        ' Fetched before the children, so an IconStyle child edits it before CreateIcon uses it.
        chartIconStyle = m_chart.CurrentIconStyle

        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "IconStyle"
                            Me.ImportIconStyle(icon.Style, chartIconStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select
        Loop

        With icon
            ' Create a new entity.
            newIcon = m_chart.CreateIcon(chartIconStyle, _
                .Entity.End.X, .Entity.End.Y, .Entity.End.ChartItem.Label, _
                .Entity.UniqueIdentity)

            If (.Entity.LabelIsIdentitySpecified) Then
                newIcon.LabelIsIdentity = .Entity.LabelIsIdentity
            End If

            If .TextXSpecified Then
                newIcon.TextX = .TextX
            End If

            If .TextYSpecified Then
                newIcon.TextY = .TextY
            End If

            If (.Entity.End.ZSpecified) Then
                newIcon.Z = .Entity.End.Z
            End If
        End With

        ' The icon becomes m_chartItem for the keys and cards that follow.
        Me.m_chartItem = newIcon
    End Sub

#End Region

#Region " OLE Item "

    ''' <summary>
    ''' Creates an OLE item entity. When the element gives a Path, the item is created from that
    ''' file, which must exist. Otherwise it is created from the ProgId, or from DefaultProgId if
    ''' that fails. The embedded data, decompressed first when flagged, is then copied into a global
    ''' memory block whose handle goes to SetOLEData. Any exception reaches ImportEntity, which logs
    ''' it and falls back to an icon.
    ''' </summary>
    Private Sub ImportOleItem(ByVal entity As XmlEntity)
        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth

        Dim chartOleItemStyle As LNOleItemStyle
        Dim oleItem As New XmlOleItem(entity)
        Dim newOleItem As LNOleItem
        Dim hMemSource As IntPtr
        Dim hMemSourceHR As HandleRef
        Dim pMemSource As IntPtr

        ' Read the chart item attributes.
        oleItem.ReadAttributeValues(reader)

        ' Fetched before the children, so an OleItemStyle child edits it before either creation
        ' call uses it.
        chartOleItemStyle = m_chart.CurrentOleItemStyle

        newOleItem = Nothing

        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "OleItemStyle"
                            Me.ImportOleItemStyle(oleItem.Style, chartOleItemStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select

        Loop

        With oleItem
            ' Create the OLE Item.
            If .PathSpecified Then
                ' A missing file throws, so ImportEntity can log the path and use an icon instead.
                If File.Exists(.Path) Then
                    newOleItem = m_chart.CreateOleItemFromPath(chartOleItemStyle, _
                            .Entity.End.X, .Entity.End.Y, .Entity.End.ChartItem.Label, _
                            .Entity.UniqueIdentity, .Width, .Height, .Path, _
                            .IsLinked)
                Else
                    Throw New System.Exception("OLE Item path " & .Path & " does not exist.")
                End If
            Else
                Dim successfullyLoaded As Boolean = True

                ' The exception from the ProgId attempt is swallowed. The Finally block then
                ' retries with DefaultProgId, and an exception from that retry propagates.
                Try
                    newOleItem = m_chart.CreateOleItemFromProgID(chartOleItemStyle, _
                            .Entity.End.X, .Entity.End.Y, .Entity.End.ChartItem.Label, _
                            .Entity.UniqueIdentity, .Width, .Height, .ProgId)

                Catch ex As Exception
                    successfullyLoaded = False

                Finally
                    If Not successfullyLoaded Then
                        ' The retry uses the same position, label, identity and size, changing
                        ' only the ProgID.
                        newOleItem = m_chart.CreateOleItemFromProgID(chartOleItemStyle, _
                                .Entity.End.X, .Entity.End.Y, .Entity.End.ChartItem.Label, _
                                .Entity.UniqueIdentity, .Width, .Height, DefaultProgId)
                    End If

                End Try

                ' Copy the data.
                With oleItem
                    ' Compressed data is expanded with ZLibHelper, which is told the expected size
                    ' in advance through UncompressedLength.
                    If (.IsCompressed) Then
                        Dim zlibHelper As New Internal.ZLibHelper
                        Dim data As Byte() = .Data
                        Dim value As Internal.CompressUncompressValue

                        zlibHelper.UncompressedLength = .DataLength
                        value = zlibHelper.UncompressData(data)

                        ' Data is copied only when decompression reports lcUncompressComplete;
                        ' otherwise the item keeps whatever creation from the ProgID gave it.
                        If value = Internal.CompressUncompressValue.lcUncompressComplete Then
                            ' DataLength bytes are allocated, locked to get a pointer, filled from
                            ' the array and unlocked. SetOLEData receives the allocation handle,
                            ' not the locked pointer.
                            hMemSource = Marshal.AllocHGlobal(.DataLength)
                            hMemSourceHR = New HandleRef(Me, hMemSource)
                            pMemSource = Kernel32.GlobalLock(hMemSourceHR)
                            Marshal.Copy(data, 0, pMemSource, .DataLength)
                            ' The locked pointer is wrapped in a HandleRef so GlobalUnlock
                            ' receives it.
                            hMemSourceHR = New HandleRef(Me, pMemSource)
                            Kernel32.GlobalUnlock(hMemSourceHR)

                            ' The handle is passed as a 32-bit integer.
                            newOleItem.SetOLEData(hMemSource.ToInt32)
                        End If

                    Else
                        ' Uncompressed data takes the same allocate, lock, copy and unlock route,
                        ' straight from the element's data.
                        hMemSource = Marshal.AllocHGlobal(.DataLength)
                        hMemSourceHR = New HandleRef(Me, hMemSource)
                        pMemSource = Kernel32.GlobalLock(hMemSourceHR)
                        Marshal.Copy(.Data, 0, pMemSource, .DataLength)
                        hMemSourceHR = New HandleRef(Me, pMemSource)
                        Kernel32.GlobalUnlock(hMemSourceHR)

                        newOleItem.SetOLEData(hMemSource.ToInt32)
                    End If

                End With

            End If

            With oleItem
                If (.Entity.LabelIsIdentitySpecified) Then
                    newOleItem.LabelIsIdentity = .Entity.LabelIsIdentity
                End If

                If .TextXSpecified Then
                    newOleItem.TextX = .TextX
                End If

                If .TextYSpecified Then
                    newOleItem.TextY = .TextY
                End If

                ' RestoreToNaturalSize can change the item's size; Move then places it back at the
                ' End coordinates.
                If (.RestoreSizeEnabled) Then
                    newOleItem.RestoreToNaturalSize()
                    newOleItem.Move(.Entity.End.X, .Entity.End.Y)
                End If

                If (.Entity.End.ZSpecified) Then
                    newOleItem.Z = .Entity.End.Z
                End If

            End With
        End With

        ' Set only after creation succeeded; an exception earlier leaves m_chartItem as it was.
        Me.m_chartItem = newOleItem

    End Sub

#End Region

#Region " Text Block "

    ''' <summary>
    ''' Creates a text block entity from the current text block style, as edited by a TextBlockStyle
    ''' child.
    ''' </summary>
    Private Sub ImportTextBlock(ByVal entity As XmlEntity)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim textBlockEntity As LNTextBlock
        Dim chartTextBlockStyle As LNTextBlockStyle
        Dim textblock As New XmlTextBlock(entity)

        ' Fetched before the children, so a TextBlockStyle child edits it before CreateTextBlock
        ' uses it.
        chartTextBlockStyle = m_chart.CurrentTextBlockStyle

        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "TextBlockStyle"
                            Me.ImportTextBlockStyle(textblock.Style, chartTextBlockStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select
        Loop

        With textblock
            textBlockEntity = m_chart.CreateTextBlock(chartTextBlockStyle, _
                    .Entity.End.X, .Entity.End.Y, .Entity.End.ChartItem.Label, _
                    .Entity.UniqueIdentity)

            If (.Entity.LabelIsIdentitySpecified) Then
                textBlockEntity.LabelIsIdentity = .Entity.LabelIsIdentity
            End If

            If (.Entity.End.ZSpecified) Then
                textBlockEntity.Z = .Entity.End.Z
            End If

        End With

        Me.m_chartItem = textBlockEntity
    End Sub

#End Region

#Region " Theme "

    ''' <summary>
    ''' Creates a theme entity from the current theme style, as edited by a ThemeStyle child,
    ''' applying label offsets and Z when given.
    ''' </summary>
    Private Sub ImportTheme(ByVal entity As XmlEntity)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim newTheme As LNTheme
        Dim chartThemeStyle As LNThemeStyle
        Dim theme As New XmlTheme(entity)

        ' * Read the chart item attributes. *
        theme.ReadAttributeValues(reader)

        ' Fetched before the children, so a ThemeStyle child edits it before CreateTheme uses it.
        chartThemeStyle = m_chart.CurrentThemeStyle

        Do While (isTemplatePass AndAlso reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "ThemeStyle"
                            Me.ImportThemeStyle(theme.Style, chartThemeStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select

        Loop

        With theme
            newTheme = m_chart.CreateTheme(chartThemeStyle, _
                .Entity.End.X, .Entity.End.Y, .Entity.End.ChartItem.Label, _
                .Entity.UniqueIdentity)

            If (.Entity.LabelIsIdentitySpecified) Then
                newTheme.LabelIsIdentity = .Entity.LabelIsIdentity
            End If

            If .TextXSpecified Then
                newTheme.TextX = .TextX
            End If

            If .TextYSpecified Then
                newTheme.TextY = .TextY
            End If

            If (.Entity.End.ZSpecified) Then
                newTheme.Z = .Entity.End.Z
            End If

        End With

        Me.m_chartItem = newTheme

    End Sub

#End Region

#Region " Label "

    ''' <summary>
    ''' Creates a label at the End position with the current label style, as edited by a LabelStyle
    ''' child. The label is registered under its LabelId and its ChartItem Id, so links can end on
    ''' it. It is created before the id check, so a label with neither id stays on the chart while
    ''' the exception is logged.
    ''' </summary>
    Private Sub ImportLabel(ByVal [end] As XmlEnd)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim label As LNLabel
        Dim chartLabelStyle As LNLabelStyle
        Dim newLabel As XmlLabel

        newLabel = New XmlLabel([end])
        ' Read the chart item attributes.
        newLabel.ReadAttributeValues(reader)

        ' Fetched before the children, so a LabelStyle child edits it before CreateLabel uses it.
        chartLabelStyle = m_chart.CurrentLabelStyle

        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "LabelStyle"
                            Me.ImportLabelStyle(newLabel.Style, chartLabelStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select

        Loop

        With newLabel
            label = m_chart.CreateLabel(chartLabelStyle, _
                    .End.X, .End.Y, .End.ChartItem.Label)

            ' Z is set only when the End specified it.
            If (.End.ZSpecified) Then
                label.Z = .End.Z
            End If
        End With


        Me.m_chartItem = label

        If newLabel.LabelIdSpecified Then
            ' Hashtable.Add rejects a key that is already present, so a LabelId or ChartItem Id
            ' used twice throws.
            Me.m_idRefs.Add(newLabel.LabelId, Me.m_chartItem.Id)
        End If

        If newLabel.End.ChartItem.IdSpecified Then
            Me.m_idRefs.Add(newLabel.End.ChartItem.Id, Me.m_chartItem.Id)
        ElseIf Not newLabel.LabelIdSpecified Then
            'Throw exception only if both ChartItemId and LabelId were not specified
            Throw New XmlException("IDREF not specified: {Label, Label: " & newLabel.End.ChartItem.Label & "}.")
        End If
    End Sub

#End Region

#End Region

#End Region

#End Region

#Region " Links "

    ''' <summary>
    ''' Creates a link between two existing ends. Each end is found from the End1 or End2 id
    ''' attributes through m_idRefs, with a second route through m_identityIdRefs and
    ''' m_identityRefs; if either end is still missing, an XmlException lists which. The new link
    ''' gets the current link style, edited by a LinkStyle child. It becomes m_chartItem, so
    ''' DatabaseKey, Card and Corner children attach to it. Its connection id is registered for
    ''' ImportConnection, and label position and segment are held for ImportChartItem.
    ''' </summary>
    Private Sub ImportLink(ByVal item As XmlChartItem)

        Dim isTemplatePass As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim newLink As LNLink
        Dim end1 As LNEnd
        Dim end2 As LNEnd
        Dim link As XmlLink
        Dim chartLinkStyle As LNLinkStyle

        Dim end1Id As String
        Dim end2Id As String

        link = New XmlLink(item)
        ' Read the chart item attributes.
        link.ReadAttributeValues(reader)

        ' Find the first link's end.
        If link.End1IdSpecified Then
            ' For End1, a registered End1Id is used first. If it is not registered, End1IdRef is
            ' taken without checking the map, and the lookups below decide whether it leads
            ' anywhere.
            If m_idRefs.ContainsKey(link.End1Id) Then
                end1Id = link.End1Id
            ElseIf link.End1IdRefSpecified Then
                end1Id = link.End1IdRef
            Else
                Throw New XmlException("ID not specified: {Link (End1), Label: " & link.ChartItem.Label & "}.")
            End If
        ElseIf link.End1IdRefSpecified Then
            ' With only End1IdRef present, it must already be registered.
            If m_idRefs.ContainsKey(link.End1IdRef) Then
                end1Id = link.End1IdRef
            Else
                Throw New XmlException("IDREF not specified: {Link (End1), Label: " & link.ChartItem.Label & "}.")
            End If
        Else
            Throw New XmlException("IDREF not specified: {Link (End1), Label: " & link.ChartItem.Label & "}.")
        End If


        ' Find the second link's end.
        If link.End2IdSpecified Then
            ' For End2, End2Id is used when registered; otherwise End2IdRef must be registered.
            If m_idRefs.ContainsKey(link.End2Id) Then
                end2Id = link.End2Id
            ElseIf link.End2IdRefSpecified Then
                If m_idRefs.ContainsKey(link.End2IdRef) Then
                    end2Id = link.End2IdRef
                Else
                    Throw New XmlException("IDREF not specified: {Link (End2), Label: " & link.ChartItem.Label & "}.")
                End If
            Else
                Throw New XmlException("ID not specified: {Link (End2), Label: " & link.ChartItem.Label & "}.")
            End If
        ElseIf link.End2IdRefSpecified Then
            ' With only End2IdRef present, it is taken without a check.
            end2Id = link.End2IdRef
        Else
            Throw New XmlException("IDREF not specified: {Link (End2), Label: " & link.ChartItem.Label & "}.")
        End If

        With m_chart
            ' Get the ends using the end ids (IDREFS) 
            end1 = CType(Me.m_chart.FindChartItemById(CInt(Me.m_idRefs(end1Id))), LNEnd)
            ' if end1 is not found use IdentityID to Identity to find the item
            If end1 Is Nothing AndAlso Me.m_identityIdRefs.Contains(end1Id) Then
                ' Second route: the end id is treated as an EntityId, mapped to its Identity and
                ' then to the chart item registered for that Identity.
                Dim identity As String = (Me.m_identityIdRefs(end1Id)).ToString()
                If Me.m_identityRefs.Contains(identity) Then
                    end1 = CType(Me.m_chart.FindChartItemById(CInt(Me.m_identityRefs(identity))), LNEnd)
                End If
            End If

            end2 = CType(Me.m_chart.FindChartItemById(CInt(Me.m_idRefs(end2Id))), LNEnd)
            ' if end2 is not found use IdentityID to Identity to find the item
            If end2 Is Nothing AndAlso Me.m_identityIdRefs.Contains(end2Id) Then
                Dim identity As String = (Me.m_identityIdRefs(end2Id)).ToString()
                If Me.m_identityRefs.Contains(identity) Then
                    end2 = CType(Me.m_chart.FindChartItemById(CInt(Me.m_identityRefs(identity))), LNEnd)
                End If
            End If

            ' Check that the ends exist.
            If end1 Is Nothing OrElse end2 Is Nothing Then
                ' Both ends are checked before throwing, so the message names every missing end.
                Dim errorMsg As New StringBuilder
                errorMsg.Append("Link not created: Label (" & link.ChartItem.Label & ").")

                If end1 Is Nothing Then
                    errorMsg.Append(" End1 not found: Ref (" & end1Id & ").")
                End If

                If end2 Is Nothing Then
                    errorMsg.Append(" End2 not found: Ref (" & end2Id & ").")
                End If

                Throw New XmlException(errorMsg.ToString())
            End If

            ' Create the link.
            chartLinkStyle = m_chart.CurrentLinkStyle
            ' CreateLink takes the current link style; that style is assigned again after the
            ' LinkStyle child has been read.
            newLink = m_chart.CreateLink( _
                        chartLinkStyle, _
                        end1, _
                        end2, _
                        link.ChartItem.Label)

            If (link.SemanticTypeGUIDSpecified) Then
                Dim type As LNLinkSemanticType

                ' The GUID must belong to a link semantic type for DirectCast; the type is applied
                ' only when found.
                type = DirectCast(Me.m_typeManager.FindSemanticType(link.SemanticTypeGUID), LNLinkSemanticType)

                If Not type Is Nothing Then
                    newLink.SemanticType = type
                End If

            End If

            ' From here on, the DatabaseKey, Card and Corner children act on this link.
            Me.m_chartItem = newLink

        End With

        With link
            ' ID-REFs used in XmlLinks
            If Not .ConnectionIdRefSpecified Then
                ' do nothing
            ElseIf Not Me.m_idRefs.Contains(.ConnectionIdRef) Then
                ' The first link registered for a connection id is the one ImportConnection will
                ' find; later links with the same id are not added.
                Me.m_idRefs.Add(.ConnectionIdRef, Me.m_chartItem.Id)
            End If

            If .LabelPositionSpecified Then
                ' Held in fields rather than set now; ImportChartItem writes them after the item
                ' properties.
                Me.m_linkLabelPosition = .LabelPosition
            End If

            If (.LabelSegmentSpecified) Then
                Me.m_linkLabelSegment = .LabelSegment
            End If

            If (.OffsetSpecified) Then
                newLink.Offset = .Offset
            End If

        End With

        ' The loop ends at the first non-element node no deeper than the Link element.
        Do While (isTemplatePass AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "DatabaseKey"
                            Me.ImportDatabaseKey()

                        Case "Card"
                            Me.ImportCard()

                        Case "Corner"
                            Me.ImportCorner()

                        Case "LinkStyle"
                            Me.ImportLinkStyle(link.Style, chartLinkStyle)

                        Case "DatabaseKeyCollection", _
                             "CardCollection", _
                             "CornerCollection"
                            ' do nothing

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isTemplatePass = (reader.Depth > parentDepth)

            End Select
        Loop

        ' Override the existing style that the createLink method provides.
        newLink.Style = chartLinkStyle

        ' Apply these settings to the link and the connection settings.
        With link.Style
            ' Fan-out and multiple-link style are link-style attributes in the document but belong
            ' to the connection, so they are copied to its style and assigned back.
            If .FanOutSpecified OrElse .MultipleLinkStyleSpecified Then
                Dim connectionStyle As LNConnectionStyle = newLink.Connection.Style
                If .FanOutSpecified Then
                    connectionStyle.FanOut = .FanOut
                End If

                If .MultipleLinkStyleSpecified Then
                    connectionStyle.Multiplicity = .MultipleLinkStyle
                End If

                newLink.Connection.Style = connectionStyle
            End If
        End With

    End Sub

#Region " Corners "

    ''' <summary>
    ''' Adds one corner to the current link from a Corner element's X, Y and Z attributes. This
    ''' happens only when the link's sibling iterator reports AtLast right after MoveFirst;
    ''' otherwise the attributes are ignored. Only attributes are read, so the reader stays on the
    ''' element for the caller's loop.
    ''' </summary>
    Private Sub ImportCorner()
        Dim reader As XmlReader = Me.m_reader
        Dim link As LNLink
        Dim corner As LNCorner
        Dim attributeName As String

        link = CType(Me.m_chartItem, LNLink)

        With link
            .SiblingLinks.MoveFirst()

            If (.SiblingLinks.AtLast) Then
                ' AddCorner(CornerCount) inserts at the end, and the corner at CornerCount - 1,
                ' read after the add, is that new corner.
                .AddCorner(link.CornerCount)
                corner = .Corner(link.CornerCount - 1)

                Do While (reader.MoveToNextAttribute())
                    attributeName = reader.Name
                    reader.ReadAttributeValue()

                    Select Case attributeName
                        Case "X"
                            corner.X = XmlConvert.ToInt32(reader.Value)

                        Case "Y"
                            corner.Y = XmlConvert.ToInt32(reader.Value)

                        Case "Z"
                            corner.Z = XmlConvert.ToInt32(reader.Value)

                    End Select

                Loop

            End If

        End With

    End Sub

#End Region

#End Region

#Region " Attributes "

    ''' <summary>
    ''' Sets one attribute value on m_chartItem. The class is named directly, or through a reference
    ''' that m_idRefs turns into the class name. The value is converted according to the class type,
    ''' with dates in the exact DefaultDateTimeFormat. An unknown class is ignored, as is one that
    ''' is neither system nor user and does not let users add values.
    ''' </summary>
    Private Sub ImportAttribute()
        Dim reader As XmlReader = Me.m_reader
        Dim attribute As LNAttributeClass
        Dim attributeName As String
        Dim attributeClassId As String
        Dim attributeClassValue As String
        Dim isUserDefined As Boolean

        attributeClassId = ""
        attributeClassValue = ""

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Value"
                    attributeClassValue = reader.Value

                Case "AttributeClass"
                    attributeClassId = reader.Value

                Case "AttributeClassReference"
                    ' AttributeClass registration stores the class name, so the reference resolves
                    ' to the name that Find expects.
                    attributeClassId = CStr(Me.m_idRefs(reader.Value))

            End Select

        Loop

        ' When neither class attribute was given, Find is called with an empty name.
        attribute = m_chart.AttributeClasses.Find(attributeClassId)

        With attribute
            If ((Not (attribute) Is Nothing)) Then

                ' System and user classes are accepted outright; any other class only when
                ' UserCanAdd is set.
                isUserDefined = (.IsSystem OrElse .IsUser)

                If (Not isUserDefined) Then
                    isUserDefined = isUserDefined OrElse .UserCanAdd
                End If

            End If

        End With

        ' isUserDefined stays False when the class was not found, so a missing class never reaches
        ' the Select below.
        If isUserDefined Then
            With Me.m_chartItem
                ' The value text is converted according to the class type; a type outside these
                ' four cases sets nothing.
                Select Case attribute.Type
                    Case AttributeType.ltLogical
                        .AttributeValue(attribute) = XmlConvert.ToBoolean(attributeClassValue)

                    Case AttributeType.ltNumeric
                        .AttributeValue(attribute) = XmlConvert.ToDouble(attributeClassValue)

                    Case AttributeType.ltString
                        .AttributeValue(attribute) = attributeClassValue

                    Case AttributeType.ltDate
                        .AttributeValue(attribute) = XmlConvert.ToDateTime(attributeClassValue, Me.DefaultDateTimeFormat)

                End Select

            End With
        End If

    End Sub

#End Region

#Region " Styles "

    ''' <summary>
    ''' Applies a CIStyle element to a chart item style. Its attributes set date/time description
    ''' visibility, the date/time format by name or by reference to a format name, background, and
    ''' sub-text width. Font and SubItem children then set the font and each sub-item's visibility.
    ''' Absent attributes leave the style unchanged.
    ''' </summary>
    Private Sub ImportChartItemStyle(ByVal itemStyle As XmlChartItemStyle, ByVal chartItemStyle As LNCIStyle)

        Dim READ As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim subItem As SubItemState

        ' Read the style's attributes.
        itemStyle.ReadAttributeValues(reader)

        With itemStyle
            If (.DateTimeDescriptionVisibleSpecified) Then
                chartItemStyle.ShowDateTimeDescription = .DateTimeDescriptionVisible
            End If

            If (.DateTimeFormatSpecified) Then
                chartItemStyle.DateTimeFormat = Me.m_chart.DateTimeFormats.Find(.DateTimeFormat)
            ElseIf (.DateTimeFormatIdRefSpecified) Then
                ' The reference resolves to the format name that ImportDateTimeFormat registered,
                ' and Find looks that name up.
                chartItemStyle.DateTimeFormat = Me.m_chart.DateTimeFormats.Find(CStr(Me.m_idRefs(.DateTimeFormatIdRef)))
            End If

            If (.IsBackgroundSpecified) Then
                chartItemStyle.Background = .IsBackground
            End If

            If (.SubTextWidthSpecified) Then
                chartItemStyle.SubTextWidth = .SubTextWidth
            End If

            If (.UseSubTextWidthSpecified) Then
                chartItemStyle.UseSubTextWidth = .UseSubTextWidth
            End If

        End With

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "Font"
                            ' ImportFont's result replaces the style font.
                            chartItemStyle.Font = Me.ImportFont()

                        Case "SubItem"
                            subItem = ImportSubItem()
                            ' Each SubItem sets the visibility of one sub-item type.
                            chartItemStyle.SubItemVisible(subItem.Type) = subItem.Visible

                        ' Container only; its SubItem children arrive in this loop.
                        Case "SubItemCollection"
                            ' do nothing

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

    End Sub

    ''' <summary>
    ''' Reads a SubItem element's Type and Visible attributes into a SubItemState. An absent
    ''' attribute leaves that field at its default value.
    ''' </summary>
    Private Function ImportSubItem() As SubItemState
        Dim reader As XmlReader = Me.m_reader
        Dim state As SubItemState = Nothing
        Dim attributeName As String

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Type"
                    state.Type = XmlChartConvert.ToSubItem(reader.Value)

                Case "Visible"
                    state.Visible = XmlConvert.ToBoolean(reader.Value)

            End Select
        Loop

        Return state
    End Function

    ''' <summary>
    ''' Applies a BoxStyle element to a box style: colour, fill, line width, strength (by name or by
    ''' reference to a strength name), and entity type, created if unknown. Absent attributes leave
    ''' the style unchanged.
    ''' </summary>
    Private Sub ImportBoxStyle(ByVal boxStyle As XmlBoxStyle, ByVal chartBoxStyle As LNBoxStyle)

        Dim xmlBoxStyle As XmlBoxStyle

        xmlBoxStyle = boxStyle
        xmlBoxStyle.ReadAttributeValues(m_reader)

        With xmlBoxStyle

            If (.BackColorSpecified) Then
                ' ColorTranslator.ToWin32 packs the colour as red + green × 256 + blue × 65536;
                ' for example, pure red gives 255 and pure blue gives 16711680.
                chartBoxStyle.BackColour = ColorTranslator.ToWin32(.BackColor)
            End If

            If (.FilledSpecified) Then
                chartBoxStyle.Filled = .Filled
            End If

            If (.LineWidthSpecified) Then
                chartBoxStyle.LineWidth = .LineWidth
            End If

            If (.StrengthSpecified) Then
                chartBoxStyle.Strength = m_chart.Strengths.Find(.Strength)
            ElseIf (.StrengthIdRefSpecified) Then
                ' The reference resolves to the strength name that ImportStrength registered.
                chartBoxStyle.Strength = m_chart.Strengths.Find(CStr(Me.m_idRefs(.StrengthIdRef)))
            End If

            If (.TypeSpecified) Then
                ' GetOrCreateEntityType adds a type with a default icon and colour when the name
                ' is new, so the style always gets a type object.
                chartBoxStyle.Type = GetOrCreateEntityType(.Type)
            ElseIf (.TypeIdRefSpecified) Then
                chartBoxStyle.Type = GetOrCreateEntityType(CStr(m_idRefs(.TypeIdRef)))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Applies a CircleStyle element to a circle style, as ImportBoxStyle does, plus autosizing and
    ''' diameter.
    ''' </summary>
    Private Sub ImportCircleStyle(ByVal circleStyle As XmlCircleStyle, ByVal chartCircleStyle As LNCircleStyle)

        Dim xmlCircleStyle As XmlCircleStyle

        xmlCircleStyle = circleStyle
        xmlCircleStyle.ReadAttributeValues(m_reader)

        With xmlCircleStyle

            If (.AutosizedSpecified) Then
                chartCircleStyle.Autosize = .Autosized
            End If

            If (.BackColorSpecified) Then
                chartCircleStyle.BackColour = ColorTranslator.ToWin32(.BackColor)
            End If

            ' Autosize is applied first, so a diameter takes effect only when the style ends up
            ' not autosized. For example, Autosized="true" with Diameter="50" keeps the autosized
            ' size and ignores the 50.
            If Not chartCircleStyle.Autosize AndAlso .DiameterSpecified Then
                chartCircleStyle.Diameter = .Diameter
            End If

            If (.FilledSpecified) Then
                chartCircleStyle.Filled = .Filled
            End If

            If (.LineWidthSpecified) Then
                chartCircleStyle.LineWidth = .LineWidth
            End If

            If (.StrengthSpecified) Then
                chartCircleStyle.Strength = m_chart.Strengths.Find(.Strength)
            ElseIf (.StrengthIdRefSpecified) Then
                chartCircleStyle.Strength = m_chart.Strengths.Find(CStr(Me.m_idRefs(.StrengthIdRef)))
            End If

            If (.TypeSpecified) Then
                chartCircleStyle.Type = GetOrCreateEntityType(.Type)
            ElseIf (.TypeIdRefSpecified) Then
                chartCircleStyle.Type = GetOrCreateEntityType(CStr(m_idRefs(.TypeIdRef)))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Applies an EventStyle element to an event style: appearance flags, colour and enlargement
    ''' first, then size according to the autosize option, then strength and type.
    ''' </summary>
    Private Sub ImportEventStyle(ByVal eventStyle As XmlEventStyle, ByVal chartEventStyle As LNEventStyle)

        Dim xmlEventStyle As XmlEventStyle
        xmlEventStyle = eventStyle

        ' Read the style's attributes.
        xmlEventStyle.ReadAttributeValues(m_reader)

        With xmlEventStyle

            If (.AlignmentSpecified) Then
                chartEventStyle.Alignment = .Alignment
            End If

            If (.AutosizingSpecified) Then
                chartEventStyle.AutoSizeOption = .Autosizing
            End If

            If (.BackColorSpecified) Then
                chartEventStyle.BackColour = ColorTranslator.ToWin32(.BackColor)
            End If

            If (.FilledSpecified) Then
                chartEventStyle.Filled = .Filled
            End If

            If (.IconEnlargementSpecified) Then
                chartEventStyle.Enlargement = .IconEnlargement
            End If

            If (.LineWidthSpecified) Then
                chartEventStyle.LineWidth = .LineWidth
            End If

            If (.LinkAreaVisibleSpecified) Then
                chartEventStyle.LinkAreaVisible = .LinkAreaVisible
            End If

            If (.TypeIconVisibleSpecified) Then
                chartEventStyle.TypeIconVisible = .TypeIconVisible
            End If

            If (.TypeNameVisibleSpecified) Then
                chartEventStyle.TypeNameVisible = .TypeNameVisible
            End If

            If (.IconShadingColourSpecified) Then
                ' A given shading colour also turns OverrideIconShadingColour on. Without the
                ' attribute, both the colour and the override stay as they were.
                chartEventStyle.IconShadingColour = .IconShadingColour
                chartEventStyle.OverrideIconShadingColour = True
            End If

            ' The option is read back after any Autosizing attribute was applied. lcBoth accepts
            ' both Height and Width, lcHeight only Height, and lcWidth only Width. Any other
            ' option takes neither.
            Select Case chartEventStyle.AutoSizeOption

                Case AutoSizeOption.lcBoth

                    If (.HeightSpecified) Then
                        chartEventStyle.Height = .Height
                    End If

                    If (.WidthSpecified) Then
                        chartEventStyle.Width = .Width
                    End If

                Case AutoSizeOption.lcHeight

                    If (.HeightSpecified) Then
                        chartEventStyle.Height = .Height
                    End If

                Case AutoSizeOption.lcWidth

                    If (.WidthSpecified) Then
                        chartEventStyle.Width = .Width
                    End If

            End Select

            If (.StrengthSpecified) Then
                chartEventStyle.Strength = m_chart.Strengths.Find(.Strength)
            ElseIf (.StrengthIdRefSpecified) Then
                chartEventStyle.Strength = m_chart.Strengths.Find(CStr(Me.m_idRefs(.StrengthIdRef)))
            End If

            If (.TypeSpecified) Then
                chartEventStyle.Type = GetOrCreateEntityType(.Type)
            ElseIf (.TypeIdRefSpecified) Then
                chartEventStyle.Type = GetOrCreateEntityType(CStr(m_idRefs(.TypeIdRef)))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Applies an IconStyle element: enlargement, shading colour with its override, and entity
    ''' type.
    ''' </summary>
    Private Sub ImportIconStyle(ByVal iconStyle As XmlIconStyle, ByVal chartIconStyle As LNIconStyle)
        Dim xmlIconStyle As XmlIconStyle

        xmlIconStyle = iconStyle
        xmlIconStyle.ReadAttributeValues(m_reader)

        With xmlIconStyle

            If (.IconEnlargementSpecified) Then
                chartIconStyle.Enlargement = .IconEnlargement
            End If

            If (.IconShadingColourSpecified) Then
                chartIconStyle.IconShadingColour = .IconShadingColour
                chartIconStyle.OverrideIconShadingColour = True

            End If

            If (.TypeSpecified) Then
                chartIconStyle.Type = GetOrCreateEntityType(.Type)
            ElseIf (.TypeIdRefSpecified) Then
                chartIconStyle.Type = GetOrCreateEntityType(CStr(m_idRefs(.TypeIdRef)))
            End If

        End With
    End Sub

    ''' <summary>
    ''' Applies a LabelStyle element; only alignment is taken from it.
    ''' </summary>
    Private Sub ImportLabelStyle(ByVal labelStyle As XmlLabelStyle, ByVal chartLabelStyle As LNLabelStyle)

        Dim xmlLabelStyle As XmlLabelStyle

        xmlLabelStyle = labelStyle
        xmlLabelStyle.ReadAttributeValues(m_reader)

        With xmlLabelStyle

            If (.AlignmentSpecified) Then
                chartLabelStyle.Alignment = .Alignment
            End If
        End With

    End Sub

    ''' <summary>
    ''' Applies a LinkStyle element to a link style: arrows, line width, strength, and link type
    ''' (created if unknown). ImportLink applies the element's fan-out and multiple-link style to
    ''' the connection.
    ''' </summary>
    Private Sub ImportLinkStyle(ByVal linkStyle As XmlLinkStyle, ByVal chartLinkStyle As LNLinkStyle)

        Dim xmlLinkStyle As XmlLinkStyle

        xmlLinkStyle = linkStyle
        xmlLinkStyle.ReadAttributeValues(m_reader)

        With xmlLinkStyle

            If (.ArrowStyleSpecified) Then
                chartLinkStyle.ArrowStyle = .ArrowStyle
            End If

            If (.LineWidthSpecified) Then
                chartLinkStyle.LineWidth = .LineWidth
            End If

            If (.StrengthSpecified) Then
                chartLinkStyle.Strength = m_chart.Strengths.Find(.Strength)
            ElseIf (.StrengthIdRefSpecified) Then
                chartLinkStyle.Strength = m_chart.Strengths.Find(CStr(Me.m_idRefs(.StrengthIdRef)))
            End If

            If (.TypeSpecified) Then
                ' Link styles use GetOrCreateLinkType, so an unknown name becomes a new link type
                ' rather than an entity type.
                chartLinkStyle.Type = GetOrCreateLinkType(.Type)
            ElseIf (.TypeIdRefSpecified) Then
                chartLinkStyle.Type = GetOrCreateLinkType(CStr(m_idRefs(.TypeIdRef)))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Applies an OleItemStyle element: frame, iconic display, line width, strength and entity
    ''' type.
    ''' </summary>
    Private Sub ImportOleItemStyle(ByVal oleItemStyle As XmlOleItemStyle, ByVal chartOleItemStyle As LNOleItemStyle)

        Dim xmlOleItemStyle As XmlOleItemStyle
        xmlOleItemStyle = oleItemStyle

        ' Read the style's attributes.
        xmlOleItemStyle.ReadAttributeValues(m_reader)

        With xmlOleItemStyle

            If (.FrameVisibleSpecified) Then
                chartOleItemStyle.ShowFrame = .FrameVisible
            End If

            If (.IsIconicSpecified) Then
                chartOleItemStyle.ShowAsIcon = .IsIconic
            End If

            If (.LineWidthSpecified) Then
                chartOleItemStyle.LineWidth = .LineWidth
            End If

            If (.StrengthSpecified) Then
                chartOleItemStyle.Strength = m_chart.Strengths.Find(.Strength)
            ElseIf (.StrengthIdRefSpecified) Then
                chartOleItemStyle.Strength = m_chart.Strengths.Find(CStr(Me.m_idRefs(.StrengthIdRef)))
            End If

            If (.TypeSpecified) Then
                chartOleItemStyle.Type = GetOrCreateEntityType(.Type)
            ElseIf (.TypeIdRefSpecified) Then
                chartOleItemStyle.Type = GetOrCreateEntityType(CStr(m_idRefs(.TypeIdRef)))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies a TextBlockStyle element, with the same autosize rules for Height and Width as
    ''' ImportEventStyle.
    ''' </summary>
    Private Sub ImportTextBlockStyle(ByVal textBlockStyle As XmlTextBlockStyle, ByVal chartTextBlockStyle As LNTextBlockStyle)

        Dim xmlTextBlockStyle As XmlTextBlockStyle
        xmlTextBlockStyle = textBlockStyle

        ' Read the style's attributes.
        xmlTextBlockStyle.ReadAttributeValues(m_reader)
        With xmlTextBlockStyle

            If (.AlignmentSpecified) Then
                chartTextBlockStyle.Alignment = .Alignment
            End If

            If (.AutosizingSpecified) Then
                chartTextBlockStyle.AutoSizeOption = .Autosizing
            End If

            If (.BackColorSpecified) Then
                chartTextBlockStyle.BackColour = ColorTranslator.ToWin32(.BackColor)
            End If

            If (.FilledSpecified) Then
                chartTextBlockStyle.Filled = .Filled
            End If

            If (.LineWidthSpecified) Then
                chartTextBlockStyle.LineWidth = .LineWidth
            End If

            ' The autosize option set just above decides which of Height and Width are accepted.
            Select Case chartTextBlockStyle.AutoSizeOption

                Case AutoSizeOption.lcBoth
                    If (.HeightSpecified) Then
                        chartTextBlockStyle.Height = .Height
                    End If

                    If (.WidthSpecified) Then
                        chartTextBlockStyle.Width = .Width
                    End If

                Case AutoSizeOption.lcHeight
                    If (.HeightSpecified) Then
                        chartTextBlockStyle.Height = .Height
                    End If

                Case AutoSizeOption.lcWidth
                    If (.WidthSpecified) Then
                        chartTextBlockStyle.Width = .Width
                    End If
            End Select
            If (.StrengthSpecified) Then
                chartTextBlockStyle.Strength = m_chart.Strengths.Find(.Strength)
            ElseIf (.StrengthIdRefSpecified) Then
                chartTextBlockStyle.Strength = m_chart.Strengths.Find(CStr(Me.m_idRefs(.StrengthIdRef)))
            End If

            If (.TypeSpecified) Then
                chartTextBlockStyle.Type = GetOrCreateEntityType(.Type)
            ElseIf (.TypeIdRefSpecified) Then
                chartTextBlockStyle.Type = GetOrCreateEntityType(CStr(m_idRefs(.TypeIdRef)))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Applies a ThemeStyle element: enlargement, line width, chart-extent flags, wiring,
    ''' terminators, shading colour with its override, strength, and type.
    ''' </summary>
    Private Sub ImportThemeStyle(ByVal themeStyle As XmlThemeStyle, ByVal chartThemeStyle As LNThemeStyle)
        Dim xmlThemeStyle As XmlThemeStyle

        xmlThemeStyle = themeStyle
        xmlThemeStyle.ReadAttributeValues(m_reader)

        With xmlThemeStyle

            If (.IconEnlargementSpecified) Then
                chartThemeStyle.Enlargement = .IconEnlargement
            End If

            If (.LineWidthSpecified) Then
                chartThemeStyle.LineWidth = .LineWidth
            End If


            If (.IsExtentChartStartSpecified) Then
                chartThemeStyle.GoesToChartStart = .IsExtentChartStart
            End If

            If (.IsExtentChartEndSpecified) Then
                chartThemeStyle.GoesToChartEnd = .IsExtentChartEnd
            End If

            If (.LeftMostWiringSpecified) Then
                chartThemeStyle.LeftMostWiring = .LeftMostWiring
            End If

            If (.AfterThemeIconWiringSpecified) Then
                chartThemeStyle.AfterThemeIconWiring = .AfterThemeIconWiring
            End If

            If (.LeftHandTerminatorSpecified) Then
                chartThemeStyle.LeftHandTerminator = .LeftHandTerminator
            End If

            If (.RightHandTerminatorSpecified) Then
                chartThemeStyle.RightHandTerminator = .RightHandTerminator
            End If

            If (.IconShadingColourSpecified) Then
                chartThemeStyle.IconShadingColour = .IconShadingColour
                chartThemeStyle.OverrideIconShadingColour = True

            End If

            If (.StrengthSpecified) Then
                chartThemeStyle.Strength = m_chart.Strengths.Find(.Strength)
            ElseIf (.StrengthIdRefSpecified) Then
                chartThemeStyle.Strength = m_chart.Strengths.Find(CStr(Me.m_idRefs(.StrengthIdRef)))
            End If

            If (.TypeSpecified) Then
                chartThemeStyle.Type = GetOrCreateEntityType(.Type)
            ElseIf (.TypeIdRefSpecified) Then
                chartThemeStyle.Type = GetOrCreateEntityType(CStr(m_idRefs(.TypeIdRef)))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Applies a ConnectionStyle element's fan-out, multiplicity and theme wiring to a connection
    ''' style. It is used both for the chart default and for individual connections.
    ''' </summary>
    Private Sub ImportConnectionStyle(ByVal connectionStyle As XmlConnectionStyle, ByVal chartConnectionStyle As LNConnectionStyle)
        Dim xmlConnectionStyle As XmlConnectionStyle

        xmlConnectionStyle = connectionStyle
        xmlConnectionStyle.ReadAttributeValues(m_reader)
        With xmlConnectionStyle

            If (.FanOutSpecified) Then
                chartConnectionStyle.FanOut = .FanOut
            End If

            If (.MultiplicitySpecified) Then
                chartConnectionStyle.Multiplicity = .Multiplicity
            End If

            If (.ThemeWiringSpecified) Then
                chartConnectionStyle.ThemeWiring = .ThemeWiring
            End If
        End With
    End Sub

#End Region

#Region " Key Cards "

    ''' <summary>
    ''' Adds a database key to m_chartItem. The proxy comes from a proxy reference (an index through
    ''' m_idRefs), from an object-proxy reference (a location giving proxy and object index), or
    ''' from ClassID and instance name through m_databaseProxies. The object comes from that
    ''' location, or by name among the proxy's entity or link objects. Key parts and properties are
    ''' read from the children, and the key is added to the entity or link. Outside rigorous mode, a
    ''' COMException on adding queues the key for MergeDatabaseKeys instead.
    ''' </summary>
    Private Sub ImportDatabaseKey()

        Dim reader As XmlReader = Me.m_reader
        Dim databaseKey As LNDatabaseKey
        Dim databaseObject As LNDatabaseObjectProxy
        Dim entity As LNEntity
        Dim link As LNLink
        Dim databaseProxy As LNDatabaseProxy
        Dim parentDepth As Integer
        Dim isCard As Boolean = True
        Dim hasEntity As Boolean
        Dim hasLink As Boolean
        Dim attributeName As String
        Dim databaseProxyClassId As String
        Dim databaseProxyInstanceName As String
        Dim databaseObjectName As String
        Dim objectRef As DatabaseObjectProxyLocation

        ' Bit tests on ItemType choose the branch: (ItemType And 3) = 3 selects entity objects,
        ' and (ItemType And 4) = 4 selects link objects.
        hasEntity = ((CInt(Me.m_chartItem.ItemType) And 3) = 3)
        hasLink = ((CInt(Me.m_chartItem.ItemType) And 4) = 4)

        databaseProxy = Nothing
        databaseObject = Nothing

        databaseProxyClassId = ""
        databaseProxyInstanceName = ""
        databaseObjectName = ""

        parentDepth = reader.Depth

        Do While (reader.MoveToNextAttribute())

            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "DatabaseProxyClassID"
                    databaseProxyClassId = reader.Value

                Case "DatabaseProxyInstanceName"
                    databaseProxyInstanceName = reader.Value

                Case "DatabaseObject"
                    databaseObjectName = reader.Value

                Case "DatabaseProxyReference"
                    ' The reference resolves to the proxy index that ImportDatabaseProxy
                    ' registered.
                    databaseProxy = Me.m_chart.Database( _
                        CInt(Me.m_idRefs(reader.Value)))

                Case "DatabaseObjectProxyReference"
                    ' The registered value is a DatabaseObjectProxyLocation, so one reference
                    ' yields both the proxy and the object index.
                    objectRef = CType(Me.m_idRefs(reader.Value), DatabaseObjectProxyLocation)

                    databaseProxy = Me.m_chart.Database(objectRef.DatabaseProxyIndex)

                    If (hasEntity) Then
                        databaseObject = databaseProxy.EntityObjects( _
                                            objectRef.DatabaseObjectProxyIndex)

                    ElseIf (hasLink) Then
                        databaseObject = databaseProxy.LinkObjects( _
                                            objectRef.DatabaseObjectProxyIndex)

                    End If

            End Select

        Loop

        If (databaseProxy Is Nothing) Then
            ' Fallback when no reference attribute named the proxy; the class id and instance name
            ' form the same key ImportDatabaseProxy registered.
            databaseProxy = Me.m_chart.Database( _
                CInt(m_databaseProxies(databaseProxyClassId & "_" & databaseProxyInstanceName)))
        End If

        ' If there is no database object reference use the database proxy to get the object name
        If (databaseObject Is Nothing) Then
            If (hasEntity) Then
                databaseObject = databaseProxy.EntityObjects.Find(databaseObjectName)

            ElseIf (hasLink) Then
                databaseObject = databaseProxy.LinkObjects.Find(databaseObjectName)

            End If
        End If

        ' When no object is found, no key is created and the element's children are left to the
        ' caller's loop, which skips them.
        If (databaseObject IsNot Nothing) Then
            databaseKey = databaseObject.CreateDatabaseKey()

            ' Reading ends at the first non-element node no deeper than the DatabaseKey element.
            Do While (isCard AndAlso reader.Read())
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name
                            Case "Key"
                                Me.ImportDatabaseKeyPart(databaseKey)

                            Case "DatabasePropertyCollection"
                                Me.ImportDatabasePropertyCollection(databaseKey, databaseObject)

                            Case Else
                                reader.Skip()

                        End Select

                    Case Else
                        isCard = (reader.Depth > parentDepth)
                End Select
            Loop


            Try
                If (hasEntity) Then
                    entity = CType(Me.m_chartItem, LNEntity)

                    entity.AddDatabaseKey(databaseKey)
                ElseIf (hasLink) Then
                    link = CType(Me.m_chartItem, LNLink)

                    link.AddDatabaseKey(databaseKey)
                End If

            Catch ex As COMException
                ' Handle legacy imports.
                If (Not Me.m_useRigorousFormat AndAlso Not databaseKey Is Nothing) Then
                    ' Only COMExceptions are caught. Outside rigorous mode each key is queued
                    ' once; in rigorous mode the exception is rethrown and ImportChart logs it.
                    If Not Me.m_databaseKeys.Contains(databaseKey) Then
                        Me.m_databaseKeys.Add(databaseKey)
                        Me.m_mergeKeysEnabled = True
                    End If
                Else
                    Throw
                End If

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Reads DatabaseProperty children into the key until the collection's end tag.
    ''' </summary>
    Private Sub ImportDatabasePropertyCollection(ByVal databaseKey As LNDatabaseKey, ByVal objectProxy As LNDatabaseObjectProxy)

        Dim reader As XmlReader = Me.m_reader
        Dim isCard As Boolean = True
        Dim currentDepth As Integer = reader.Depth

        Do While isCard AndAlso reader.Read()
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "DatabaseProperty"
                            Me.ImportDataBaseProperty(databaseKey, objectProxy)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    isCard = (reader.Depth > currentDepth)

            End Select

        Loop

    End Sub

    ''' <summary>
    ''' Adds one property value to a database key. The property type is named directly or through a
    ''' reference that m_idRefs resolves to its name, and it must already exist on the object proxy.
    ''' The value is converted according to the type's data type, with dates in the exact
    ''' DefaultDateTimeFormat. A missing type name, value or proxy adds nothing, and Visible
    ''' defaults to True.
    ''' </summary>
    Private Sub ImportDataBaseProperty(ByVal databaseKey As LNDatabaseKey, ByVal objectProxy As LNDatabaseObjectProxy)
        Dim attributeName As String
        Dim propertyTypeName As String = Nothing
        Dim value As String = Nothing
        Dim isVisible As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim propertyType As LNDatabasePropertyType
        Dim databaseProperty As LNDatabaseProperty
        Dim propertyTypeRef As String = Nothing

        ' Read the attributes.
        Do While (reader.MoveToNextAttribute())
            ' On an attribute node, reader.Value already holds the attribute's value, so
            ' ReadAttributeValue is not needed here.
            attributeName = reader.Name

            Select Case attributeName
                Case "DatabasePropertyTypeReference"
                    propertyTypeRef = reader.Value
                Case "DatabasePropertyType"
                    propertyTypeName = reader.Value

                Case "Value"
                    value = reader.Value

                Case "Visible"
                    isVisible = XmlConvert.ToBoolean(reader.Value)

            End Select

        Loop

        ' An explicit type name wins; the reference is used only when no name was given.
        If (propertyTypeName Is Nothing AndAlso Not propertyTypeRef Is Nothing) Then
            propertyTypeName = CStr(Me.m_idRefs(propertyTypeRef))
        End If

        If ((Not (objectProxy) Is Nothing) AndAlso (Not propertyTypeName Is Nothing) AndAlso (Not value Is Nothing)) Then

            propertyType = objectProxy.DatabasePropertyTypes.Find(propertyTypeName)

            If (Not (propertyType) Is Nothing) Then
                databaseProperty = Nothing
                Select Case propertyType.DataType

                    Case AttributeType.ltLogical
                        databaseProperty = databaseKey.DatabaseProperties.Add(propertyType, XmlConvert.ToBoolean(value))

                    Case AttributeType.ltNumeric
                        databaseProperty = databaseKey.DatabaseProperties.Add(propertyType, XmlConvert.ToDouble(value))

                    Case AttributeType.ltString
                        databaseProperty = databaseKey.DatabaseProperties.Add(propertyType, value)

                    Case AttributeType.ltDate
                        databaseProperty = databaseKey.DatabaseProperties.Add(propertyType, XmlConvert.ToDateTime(value, Me.DefaultDateTimeFormat))

                End Select

                If (Not (databaseProperty) Is Nothing) Then
                    ' Visibility is set only after the property was actually added.
                    databaseProperty.Visible = isVisible
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends the Item attribute of a Key element to the database key. Key elements are taken in
    ''' document order, the order DatabaseKeysEqual later compares part by part.
    ''' </summary>
    Private Sub ImportDatabaseKeyPart(ByVal databaseKey As LNDatabaseKey)

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Item"
                    Call databaseKey.Add(reader.Value)

            End Select
        Loop

    End Sub

    ''' <summary>
    ''' Adds a card at the end of m_chartItem's card list. Its values come from the Card element's
    ''' attributes (dates, grades by index or reference, source, summary, text) and an optional
    ''' TimeZone child. If m_chartItem is neither an entity nor a link, no card is created and the
    ''' element's attributes are ignored.
    ''' </summary>
    Private Sub ImportCard()

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim card As LNCard
        Dim parentDepth As Integer
        Dim isCard As Boolean = True

        card = Nothing

        If ((CInt(Me.m_chartItem.ItemType) And 3) = 3) Then
            Dim entity As LNEntity = DirectCast(Me.m_chartItem, LNEntity)

            ' Creating at position CardCount appends, so cards keep their document order.
            card = entity.CreateCardAtPosition(entity.CardCount)

        ElseIf ((CInt(Me.m_chartItem.ItemType) And 4) = 4) Then
            Dim link As LNLink = DirectCast(Me.m_chartItem, LNLink)

            card = link.CreateCardAtPosition(link.CardCount)

        End If

        If (Not (card) Is Nothing) Then
            parentDepth = reader.Depth
            Do While (reader.MoveToNextAttribute())
                attributeName = reader.Name
                reader.ReadAttributeValue()

                Select Case attributeName
                    Case "DateSet"
                        card.DateSet = XmlConvert.ToBoolean(reader.Value)

                    Case "TimeSet"
                        card.TimeSet = XmlConvert.ToBoolean(reader.Value)

                    Case "DateTime"
                        ' The card's date must match DefaultDateTimeFormat exactly, including
                        ' three fractional-second digits.
                        card.DateTime = XmlConvert.ToDateTime(reader.Value, Me.DefaultDateTimeFormat)

                    Case "DateTimeDescription"
                        card.DateTimeDescription = reader.Value

                    Case "GradeOneIndex"
                        card.GradeOneIndex = XmlConvert.ToInt32(reader.Value)

                    Case "GradeTwoIndex"
                        card.GradeTwoIndex = XmlConvert.ToInt32(reader.Value)

                    Case "GradeThreeIndex"
                        card.GradeThreeIndex = XmlConvert.ToInt32(reader.Value)

                    Case "GradeOneReference"
                        ' Grade references resolve to the string index that ImportString
                        ' registered; an unknown reference gives 0.
                        card.GradeOneIndex = CInt(Me.m_idRefs(reader.Value))

                    Case "GradeTwoReference"
                        card.GradeTwoIndex = CInt(Me.m_idRefs(reader.Value))

                    Case "GradeThreeReference"
                        card.GradeThreeIndex = CInt(Me.m_idRefs(reader.Value))

                    Case "SourceReference"
                        card.SourceReference = reader.Value

                    Case "SourceType"
                        card.SourceType = reader.Value

                    Case "Summary"
                        card.Summary = reader.Value

                    Case "Text"
                        card.Text = reader.Value

                End Select

            Loop

            ' Ends at the first non-element node no deeper than the Card element.
            Do While (isCard AndAlso reader.Read())

                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name
                            Case "TimeZone"
                                card.TimeZone = Me.ImportTimeZone

                            Case Else
                                Me.m_reader.Skip()

                        End Select

                    Case Else
                        isCard = (reader.Depth > parentDepth)

                End Select

            Loop

        End If

    End Sub

    ''' <summary>
    ''' Resolves a TimeZone element to a chart time zone. The UniqueID is tried first and then the
    ''' Name. If neither finds a zone, the chart's own time zone is returned.
    ''' </summary>
    Private Function ImportTimeZone() As LNTimeZone
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim timeZoneName As String = ""
        Dim timeZoneId As Integer

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Name"
                    timeZoneName = reader.Value

                Case "UniqueID"
                    timeZoneId = XmlConvert.ToInt32(reader.Value)

            End Select
        Loop

        ' Test the system's unique id first before
        ' looking up the time zones by name.
        Dim returnValue As LNTimeZone
        ' An absent UniqueID leaves timeZoneId at 0, which is still tested before the lookup by
        ' name.
        If m_chart.TimeZoneSystem.TimeZoneExists(timeZoneId) Then
            returnValue = m_chart.TimeZoneSystem.TimeZoneFromID(timeZoneId)
        Else
            returnValue = m_chart.TimeZoneSystem.TimeZones.Find(timeZoneName)
        End If

        ' If() returns the chart's time zone when both lookups gave Nothing.
        Return If(returnValue, m_chart.TimeZone)
    End Function

#End Region

#Region " Font "

    ''' <summary>
    ''' Reads a Font element's attributes into the font object taken from the current label style,
    ''' and returns that object. Attributes that are absent keep that font's values. Callers assign
    ''' the result to chart, style, time bar, attribute class or legend fonts.
    ''' </summary>
    Private Function ImportFont() As LNFont
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim font As LNFont = m_chart.CurrentLabelStyle.Font

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "BackColour"
                    font.BackColour = XmlConvert.ToInt32(reader.Value)

                Case "Bold"
                    font.Bold = XmlConvert.ToBoolean(reader.Value)

                Case "CharSet"
                    font.CharSet = XmlChartConvert.ToFontCharSet(reader.Value)

                Case "FaceName"
                    font.FaceName = reader.Value

                Case "FontColour"
                    font.FontColour = XmlConvert.ToInt32(reader.Value)

                Case "Italic"
                    font.Italic = XmlConvert.ToBoolean(reader.Value)

                Case "PointSize"
                    font.PointSize = XmlConvert.ToInt32(reader.Value)

                Case "Strikeout"
                    font.Strikeout = XmlConvert.ToBoolean(reader.Value)

                Case "Underline"
                    font.Underline = XmlConvert.ToBoolean(reader.Value)

            End Select
        Loop

        Return font

    End Function

#End Region

#Region " Connections "

    ''' <summary>
    ''' On the second pass, finds the link registered under the Connection element's Id, which is
    ''' the ConnectionIdRef recorded by ImportLink, and applies a ConnectionStyle child to its
    ''' connection. On any other pass READ is False and the children are left to the caller's loop.
    ''' </summary>
    Private Sub ImportConnection(ByVal currentPass As ReaderPassType)

        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer
        Dim attributeName As String
        Dim connectionStyle As New XmlConnectionStyle
        Dim connection As LNConnection = Nothing
        Dim newLink As LNLink = Nothing
        Dim READ As Boolean

        parentDepth = reader.Depth

        ' Get our 'link' (defined by the 'id' attribute).
        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName

                Case "Id"
                    If (currentPass = ReaderPassType.LinksAndPalettes) Then
                        If (Me.m_idRefs.ContainsKey(reader.Value)) Then
                            newLink = CType(Me.m_chart.FindChartItemById(CInt(Me.m_idRefs(reader.Value))), LNLink)
                        Else
                            ' The connection id must have been registered by a link on this pass
                            ' or an earlier one; otherwise the element fails and is logged.
                            Throw New XmlException("No links using Connection IDREF " & reader.Value & " have been imported.")
                        End If
                    Else
                        newLink = Nothing
                    End If

            End Select
        Loop

        READ = (Not newLink Is Nothing)

        ' Every link carries its connection, so no separate lookup is needed.
        If (READ) Then
            ' The connections are created along with the link.
            connection = newLink.Connection
        End If

        Do While (READ AndAlso reader.Read())

            Select Case reader.NodeType

                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "ConnectionStyle"
                            ' The connection's style is fetched, edited and assigned back, as with
                            ' all styles here.
                            Dim temp As LNConnectionStyle = connection.Style

                            ImportConnectionStyle(connectionStyle, temp)

                            connection.Style = temp
                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

    End Sub
#End Region

#Region " Junctions "

    ''' <summary>
    ''' Applies junction styles to a theme. The ThemeId or ThemeReference attribute resolves through
    ''' m_idRefs to the theme's chart item id, and each Junction child is applied to the theme's
    ''' junctions in iterator order. If the theme is not found, the children are left to the
    ''' caller's loop.
    ''' </summary>
    Private Sub ImportJunctionCollection()

        Dim junction As LNJunction
        Dim junctionIterator As LNJunctionIterator
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer
        Dim attributeName As String
        Dim themeId As String = ""
        Dim READ As Boolean
        Dim theme As LNTheme

        junctionIterator = Nothing

        parentDepth = reader.Depth

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "ThemeId"
                    themeId = reader.Value

                Case "ThemeReference"
                    themeId = reader.Value

            End Select
        Loop

        ' Without an id there is no theme to apply junctions to, whatever m_idRefsEnabled says.
        If (themeId Is Nothing OrElse themeId.Length = 0) Then
            Throw New XmlException("IDREF not specified.")
        End If

        ' A reference that was never registered gives CInt(Nothing), which is 0, before the chart
        ' search.
        theme = CType(Me.m_chart.FindChartItemById(CInt(Me.m_idRefs(themeId))), LNTheme)
        READ = (Not theme Is Nothing)

        If (READ) Then
            junctionIterator = theme.Junctions
            junctionIterator.MoveFirst()
        End If

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "Junction"
                            ' Junction elements are matched to junctions by position. Once the
                            ' iterator reports AtLast, the remaining Junction elements are not
                            ' applied, and their children fall to Case Else and are skipped.
                            If Not junctionIterator.AtLast Then
                                junction = junctionIterator.Current
                                junctionIterator.MoveNext()

                                ImportJunction(junction)
                            End If

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

    End Sub

    ''' <summary>
    ''' Reads a Junction element's JunctionStyle child into the junction's style and assigns the
    ''' style back.
    ''' </summary>
    Private Sub ImportJunction(ByVal junction As LNJunction)

        Dim READ As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim junctionStyle As LNJunctionStyle

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "JunctionStyle"
                            junctionStyle = junction.Style
                            Me.ImportJunctionStyle(junctionStyle)
                            junction.Style = junctionStyle

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

    End Sub

    ''' <summary>
    ''' Sets a junction style from attributes: colour, line width, three after-theme options, and
    ''' strength by name or reference. The strength is assigned only when found.
    ''' </summary>
    Private Sub ImportJunctionStyle(ByVal junctionStyle As LNJunctionStyle)
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim strength As LNStrength = Nothing

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Colour"
                    junctionStyle.Colour = XmlConvert.ToInt32(reader.Value)

                Case "LineWidth"
                    junctionStyle.LineWidth = XmlConvert.ToInt32(reader.Value)

                Case "ThemeColourAfter"
                    junctionStyle.ThemeColourAfter = XmlChartConvert.ToJunctionOption(reader.Value)

                Case "ThemeLineWidthAfter"
                    junctionStyle.ThemeLineWidthAfter = XmlChartConvert.ToJunctionOption(reader.Value)

                Case "ThemeStrengthAfter"
                    junctionStyle.ThemeStrengthAfter = XmlChartConvert.ToJunctionOption(reader.Value)

                Case "Strength"
                    strength = Me.m_chart.Strengths.Find(reader.Value)

                Case "StrengthReference"
                    strength = Me.m_chart.Strengths.Find(CStr(Me.m_idRefs(reader.Value)))

            End Select

        Loop

        If (Not (strength) Is Nothing) Then
            junctionStyle.Strength = strength
        End If
    End Sub

#End Region

#Region " Semantic Strength "

    ''' <summary>
    ''' Defines a strength. It registers Id → name, so later references resolve to the name. It then
    ''' adds the strength with its dot style, unless one with that name already exists; an existing
    ''' strength keeps its own dot style.
    ''' </summary>
    Private Sub ImportStrength()

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim idAttributeValue As String = ""
        Dim nameAttributeValue As String = ""
        Dim dotStyleValue As DotStyle
        Dim strength As LNStrength

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName

                Case "Id"
                    idAttributeValue = reader.Value

                Case "Name"
                    nameAttributeValue = reader.Value

                Case "DotStyle"
                    ' Without a DotStyle attribute, a new strength takes the enumeration's default
                    ' value.
                    dotStyleValue = XmlChartConvert.ToDotStyle(reader.Value)

            End Select

        Loop

        ' A missing Id is an error only under IdReferenceLinking; otherwise the strength is still
        ' created, just not referable.
        If (idAttributeValue Is Nothing OrElse idAttributeValue.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            ' A repeated Id makes Hashtable.Add throw, and the element is logged before the
            ' strength is looked up.
            Me.m_idRefs.Add(idAttributeValue, nameAttributeValue)
        End If

        strength = Me.m_chart.Strengths.Find(nameAttributeValue)
        If (strength Is Nothing) Then
            strength = m_chart.Strengths.Add(nameAttributeValue)
            strength.DotStyle = dotStyleValue
        End If
    End Sub

#End Region

#Region " Attribute Classes "

    ''' <summary>
    ''' Defines an attribute class from attributes and an optional Font child. Id → name is
    ''' registered after the children. The class is created only if no class with that name exists;
    ''' an existing class is left unchanged. For a new class, merge and paste behaviour default by
    ''' type when not given, and every display flag the element omits is False.
    ''' </summary>
    Private Sub ImportAttributeClass()

        Dim READ As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim attributeName As String
        Dim idAttributeValue As String = ""
        Dim nameAttributeValue As String = ""
        Dim typeAttributeValue As AttributeType
        Dim iconFileAttributeValue As String = ""
        Dim prefixAttributeValue As String = ""
        Dim suffixAttributeValue As String = ""
        Dim decimalPlacesAttributeValue As Integer
        Dim mergeBehaviourAttributeValue As AttributeBehaviour
        Dim pasteBehaviourAttributeValue As AttributeBehaviour
        Dim showClassNameAttributeValue As Boolean
        Dim showPrefixAttributeValue As Boolean
        Dim showSuffixAttributeValue As Boolean
        Dim showSymbolAttributeValue As Boolean
        Dim showValueAttributeValue As Boolean
        Dim showDateAttributeValue As Boolean
        Dim showTimeAttributeValue As Boolean
        Dim showSecondsAttributeValue As Boolean
        Dim visibleAttributeValue As Boolean
        Dim showIfSetAttributeValue As Boolean
        Dim isUserAttributeValue As Boolean
        Dim classCanAddAttributeValue As Boolean
        Dim classCanRemoveAttributeValue As Boolean
        Dim mergeBehaviourProcessed As Boolean
        Dim pasteBehaviourProcessed As Boolean
        Dim semanticTypeGuid As String = ""
        Dim attrClassStyle As LNFont = Nothing

        Dim attributeClass As LNAttributeClass


        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName

                Case "Id"
                    idAttributeValue = reader.Value

                Case "Name"
                    nameAttributeValue = reader.Value

                Case "Type"
                    typeAttributeValue = XmlChartConvert.ToAttributeType(reader.Value)

                Case "DecimalPlaces"
                    decimalPlacesAttributeValue = XmlConvert.ToInt32(reader.Value)

                Case "IconFile"
                    iconFileAttributeValue = reader.Value

                Case "MergeBehaviour"
                    mergeBehaviourAttributeValue = XmlChartConvert.ToAttributeBehaviour(reader.Value)
                    mergeBehaviourProcessed = True

                Case "PasteBehaviour"
                    pasteBehaviourAttributeValue = XmlChartConvert.ToAttributeBehaviour(reader.Value)
                    pasteBehaviourProcessed = True


                Case "Visible"
                    visibleAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "ShowIfSet"
                    showIfSetAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "Prefix"
                    prefixAttributeValue = reader.Value

                Case "SemanticTypeGuid"
                    semanticTypeGuid = reader.Value

                Case "Suffix"
                    suffixAttributeValue = reader.Value

                Case "ShowClassName"
                    showClassNameAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "ShowPrefix"
                    showPrefixAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "ShowSuffix"
                    showSuffixAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "ShowSymbol"
                    showSymbolAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "ShowValue"
                    showValueAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "ShowDate"
                    showDateAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "ShowTime"
                    showTimeAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "ShowSeconds"
                    showSecondsAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "IsUser"
                    isUserAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "UserCanAdd"
                    classCanAddAttributeValue = XmlConvert.ToBoolean(reader.Value)

                Case "UserCanRemove"
                    classCanRemoveAttributeValue = XmlConvert.ToBoolean(reader.Value)

            End Select

        Loop


        ' A Font child, if any, becomes the class's attribute style below.
        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "Font"
                            attrClassStyle = Me.ImportFont()

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

        If (idAttributeValue Is Nothing OrElse idAttributeValue.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            Me.m_idRefs.Add(idAttributeValue, nameAttributeValue)
        End If

        attributeClass = Me.m_chart.AttributeClasses.Find(nameAttributeValue)

        If ((attributeClass Is Nothing)) Then
            attributeClass = Me.m_chart.CreateAttributeClass(nameAttributeValue, typeAttributeValue, iconFileAttributeValue, _
                    classCanAddAttributeValue, classCanRemoveAttributeValue, isUserAttributeValue)

            ' Default to what they would get from the system.
            If Not mergeBehaviourProcessed Then
                ' Defaults when MergeBehaviour is absent: OR for logical, add for numeric,
                ' add-with-space-if-not-present for string, and minimum for date.
                Select Case typeAttributeValue
                    Case AttributeType.ltLogical
                        mergeBehaviourAttributeValue = AttributeBehaviour.AttMergeOR
                    Case AttributeType.ltNumeric
                        mergeBehaviourAttributeValue = AttributeBehaviour.AttMergeAdd
                    Case AttributeType.ltString
                        mergeBehaviourAttributeValue = AttributeBehaviour.AttMergeAddWithSpaceIfNotIn
                    Case AttributeType.ltDate
                        mergeBehaviourAttributeValue = AttributeBehaviour.AttMergeMin
                End Select
            End If

            ' Default to what they would get from the system.
            If Not pasteBehaviourProcessed Then
                ' Paste defaults match the merge defaults, except that dates get AttMergeNoOp.
                Select Case typeAttributeValue
                    Case AttributeType.ltLogical
                        pasteBehaviourAttributeValue = AttributeBehaviour.AttMergeOR
                    Case AttributeType.ltNumeric
                        pasteBehaviourAttributeValue = AttributeBehaviour.AttMergeAdd
                    Case AttributeType.ltString
                        pasteBehaviourAttributeValue = AttributeBehaviour.AttMergeAddWithSpaceIfNotIn
                    Case AttributeType.ltDate
                        pasteBehaviourAttributeValue = AttributeBehaviour.AttMergeNoOp
                End Select
            End If

            With attributeClass
                .DecimalPlaces = decimalPlacesAttributeValue
                .MergeBehaviour = mergeBehaviourAttributeValue
                .PasteBehaviour = pasteBehaviourAttributeValue
                .Visible = visibleAttributeValue
                .ShowIfSet = showIfSetAttributeValue
                .Prefix = prefixAttributeValue
                .Suffix = suffixAttributeValue
                .ShowClassName = showClassNameAttributeValue
                .ShowPrefix = showPrefixAttributeValue
                .ShowSuffix = showSuffixAttributeValue
                .ShowSymbol = showSymbolAttributeValue
                .ShowValue = showValueAttributeValue
                .ShowDate = showDateAttributeValue
                .ShowTime = showTimeAttributeValue
                .ShowSeconds = showSecondsAttributeValue

                ' The semantic type is looked up only when a GUID was given; DirectCast expects a
                ' property semantic type.
                If Not semanticTypeGuid.Equals("") Then
                    .SemanticType = DirectCast(Me.m_typeManager.FindSemanticType(semanticTypeGuid), LNPropertySemanticType)
                End If

                If Not attrClassStyle Is Nothing Then
                    .AttributeStyle = attrClassStyle
                End If

            End With
        End If
    End Sub

#End Region

#Region " Entity Types "

    ''' <summary>
    ''' Defines an entity type. It registers Id → name, and adds the type only if none with that
    ''' name exists, with its icon file, colour, optional shading colour, preferred representation
    ''' and semantic type. An existing type is left unchanged.
    ''' </summary>
    Private Sub ImportEntityType()

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim idAttributeValue As String = ""
        Dim nameAttributeValue As String = ""
        Dim iconFileAttributeValue As String = ""
        Dim semanticTypeGuid As String = ""
        Dim colourValue As Integer
        ' Int32.MinValue marks a missing IconShadingColour attribute, so the shading override is
        ' switched on only when the element gave one.
        Dim iconShadingColourValue As Integer = Int32.MinValue
        Dim preferredRepresentationValue As PreferredRepresentation
        Dim entityType As LNEntityType

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName

                Case "Id"
                    idAttributeValue = reader.Value

                Case "Name"
                    nameAttributeValue = reader.Value

                Case "IconFile"
                    iconFileAttributeValue = reader.Value

                Case "Colour"
                    colourValue = XmlConvert.ToInt32(reader.Value)

                Case "IconShadingColour"
                    iconShadingColourValue = XmlConvert.ToInt32(reader.Value)

                Case "PreferredRepresentation"
                    preferredRepresentationValue = XmlChartConvert.ToPreferredRepresentation(reader.Value)

                Case "SemanticTypeGuid"
                    semanticTypeGuid = reader.Value

            End Select

        Loop

        If (idAttributeValue Is Nothing OrElse idAttributeValue.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            Me.m_idRefs.Add(idAttributeValue, nameAttributeValue)

        End If

        entityType = Me.m_chart.EntityTypes.Find(nameAttributeValue)
        If (entityType Is Nothing) Then
            entityType = m_chart.EntityTypes.Add(nameAttributeValue, iconFileAttributeValue, _
                        colourValue)

            If iconShadingColourValue <> Int32.MinValue Then
                entityType.IconShadingColour = iconShadingColourValue
                entityType.UseIconShadingColour = True

            End If
            entityType.PreferredRepresentation = preferredRepresentationValue

            If (Not semanticTypeGuid.Equals("")) Then
                entityType.SemanticType = DirectCast(Me.m_typeManager.FindSemanticType(semanticTypeGuid), LNEntitySemanticType)
            End If
        End If

    End Sub
#End Region

#Region " Link Types "

    ''' <summary>
    ''' Defines a link type. It registers Id → name and adds the type with its colour and semantic
    ''' type, unless one with that name exists.
    ''' </summary>
    Private Sub ImportLinkType()
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim idAttributeValue As String = ""
        Dim nameAttributeValue As String = ""
        Dim semanticTypeGuid As String = ""
        Dim colourValue As Integer
        Dim linkType As LNLinkType

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName

                Case "Id"
                    idAttributeValue = reader.Value

                Case "Name"
                    nameAttributeValue = reader.Value

                Case "Colour"
                    colourValue = XmlConvert.ToInt32(reader.Value)

                Case "SemanticTypeGuid"
                    semanticTypeGuid = reader.Value

            End Select
        Loop

        If (idAttributeValue Is Nothing OrElse idAttributeValue.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            Me.m_idRefs.Add(idAttributeValue, nameAttributeValue)
        End If

        linkType = Me.m_chart.LinkTypes.Find(nameAttributeValue)
        If (linkType Is Nothing) Then
            linkType = m_chart.LinkTypes.Add(nameAttributeValue, colourValue)

            If (Not semanticTypeGuid.Equals("")) Then
                linkType.SemanticType = DirectCast(Me.m_typeManager.FindSemanticType(semanticTypeGuid), LNLinkSemanticType)
            End If
        End If

    End Sub

#End Region

#Region " Palettes "

    ''' <summary>
    ''' Imports a palette on the second pass. It finds or adds the palette by name, adds attribute,
    ''' entity type and link type entries from its children, and sets Locked after all entries are
    ''' added.
    ''' </summary>
    Private Sub ImportPalette()

        Dim READ As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim attributeName As String
        Dim nameAttributeValue As String = ""
        Dim lockedAttributeValue As Boolean
        Dim importAttributeClasses As Boolean
        Dim palette As LNPalette


        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Name"
                    nameAttributeValue = reader.Value

                Case "Locked"
                    lockedAttributeValue = XmlConvert.ToBoolean(reader.Value)

            End Select

        Loop

        palette = m_chart.Palettes.Find(nameAttributeValue)

        If ((palette Is Nothing)) Then
            palette = m_chart.Palettes.Add(nameAttributeValue)
        End If

        Do While (READ AndAlso reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "AttributeClassEntry"
                            ' The list an AttributeClassEntry joins depends on the latest
                            ' collection element. Under AttributeClassEntryCollection it goes to
                            ' AttributeClassEntries; under AttributeEntryCollection, or before
                            ' either, it goes to AttributeEntries.
                            If (importAttributeClasses) Then
                                Me.ImportAttributeClassEntry(palette)

                            Else
                                Me.ImportAttributeEntry(palette)

                            End If

                        Case "EntityTypeEntry"
                            Me.ImportEntityTypeEntry(palette)

                        Case "LinkTypeEntry"
                            Me.ImportLinkTypeEntry(palette)

                        Case "AttributeClassEntryCollection"
                            ' Collection elements are not consumed; they only switch the mode for
                            ' the entries that follow.
                            importAttributeClasses = True

                        Case "AttributeEntryCollection"
                            importAttributeClasses = False

                        Case "EntityTypeEntryCollection"
                            ' do nothing

                        Case "LinkTypeEntryCollection"
                            ' do nothing

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

        ' Locked is applied once, after every entry element has been read.
        palette.Locked = lockedAttributeValue

    End Sub

    ''' <summary>
    ''' Adds an entry to the palette's AttributeClassEntries, converting Value according to the
    ''' class type. An entry with no Value attribute, or with an unknown class, is ignored.
    ''' </summary>
    Private Sub ImportAttributeClassEntry(ByVal palette As LNPalette)
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim attributeClass As LNAttributeClass = Nothing
        Dim entryValue As String = Nothing


        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "AttributeClass"
                    attributeClass = Me.m_chart.AttributeClasses.Find(reader.Value)

                Case "AttributeClassReference"
                    attributeClass = Me.m_chart.AttributeClasses.Find(CStr(Me.m_idRefs(reader.Value)))

                Case "Value"
                    entryValue = reader.Value

            End Select

        Loop

        If ((Not (attributeClass) Is Nothing) AndAlso (Not entryValue Is Nothing)) Then
            Select Case attributeClass.Type
                Case AttributeType.ltLogical
                    palette.AttributeClassEntries.Add(attributeClass, XmlConvert.ToBoolean(entryValue))

                Case AttributeType.ltNumeric
                    palette.AttributeClassEntries.Add(attributeClass, XmlConvert.ToDouble(entryValue))

                Case AttributeType.ltString
                    palette.AttributeClassEntries.Add(attributeClass, entryValue)

                Case AttributeType.ltDate
                    palette.AttributeClassEntries.Add(attributeClass, XmlConvert.ToDateTime(entryValue, Me.DefaultDateTimeFormat))

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Adds an entry to the palette's AttributeEntries. Unlike ImportAttributeClassEntry, the value
    ''' starts as an empty string, so an entry without Value still goes through the conversion for
    ''' its class type.
    ''' </summary>
    Private Sub ImportAttributeEntry(ByVal palette As LNPalette)

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim attributeClass As LNAttributeClass = Nothing
        Dim entryValue As String = ""

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()


            Select Case attributeName
                Case "AttributeClass"
                    attributeClass = Me.m_chart.AttributeClasses.Find(reader.Value)

                Case "AttributeClassReference"
                    attributeClass = Me.m_chart.AttributeClasses.Find(CStr(Me.m_idRefs(reader.Value)))

                Case "Value"
                    entryValue = reader.Value

            End Select
        Loop

        If ((Not (attributeClass) Is Nothing) AndAlso (Not entryValue Is Nothing)) Then
            Select Case attributeClass.Type
                Case AttributeType.ltLogical
                    palette.AttributeEntries.Add(attributeClass, XmlConvert.ToBoolean(entryValue))

                Case AttributeType.ltNumeric
                    palette.AttributeEntries.Add(attributeClass, XmlConvert.ToDouble(entryValue))

                Case AttributeType.ltString
                    palette.AttributeEntries.Add(attributeClass, entryValue)

                Case AttributeType.ltDate
                    palette.AttributeEntries.Add(attributeClass, XmlConvert.ToDateTime(entryValue, Me.DefaultDateTimeFormat))

            End Select
        End If
    End Sub


    ''' <summary>
    ''' Adds a chart entity type to the palette, named directly or by reference to a type name,
    ''' unless the palette already has it. A name not found on the chart adds nothing.
    ''' </summary>
    Private Sub ImportEntityTypeEntry(ByVal palette As LNPalette)

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim entity As LNEntityType
        Dim entityName As String = ""

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()


            Select Case attributeName
                Case "Entity"
                    entityName = reader.Value

                Case "EntityTypeReference"
                    entityName = CStr(Me.m_idRefs(reader.Value))

            End Select
        Loop

        If (palette.EntityTypes.Find(entityName) Is Nothing) Then
            entity = Me.m_chart.EntityTypes.Find(entityName)

            If (Not (entity) Is Nothing) Then
                palette.EntityTypes.Add(entity)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a chart link type to the palette by the same rules as entity types.
    ''' </summary>
    Private Sub ImportLinkTypeEntry(ByVal palette As LNPalette)
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim link As LNLinkType
        Dim linkName As String = ""


        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName

                Case "LinkType"
                    linkName = reader.Value

                Case "LinkTypeReference"
                    linkName = CStr(Me.m_idRefs(reader.Value))

            End Select

        Loop

        If (palette.LinkTypes.Find(linkName) Is Nothing) Then
            link = Me.m_chart.LinkTypes.Find(linkName)
            If (Not (link) Is Nothing) Then
                palette.LinkTypes.Add(link)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies PaletteBar settings to the application's palette bars by position: the n-th
    ''' PaletteBar element goes to bar n. Elements beyond the number of bars are ignored. Without an
    ''' application, nothing is read.
    ''' </summary>
    Private Sub ImportPaletteBar()
        If Not m_app Is Nothing Then
            Dim reader As XmlReader = Me.m_reader
            Dim attributeName As String
            Dim paletteBar As LNPaletteBar
            Dim currentPaletteName As String = ""
            Dim visible As Boolean = False
            Dim splitterPosition As Integer

            Do While (reader.MoveToNextAttribute())
                attributeName = reader.Name
                reader.ReadAttributeValue()

                Select Case attributeName

                    Case "CurrentPaletteName"
                        currentPaletteName = reader.Value

                    Case "SplitterPosition"
                        splitterPosition = XmlConvert.ToInt32(reader.Value)

                    Case "Visible"
                        visible = XmlConvert.ToBoolean(reader.Value)

                End Select
            Loop

            If Not m_app.PaletteBars Is Nothing AndAlso m_paletteBarIndex < m_app.PaletteBars.Count Then
                paletteBar = m_app.PaletteBars()(Me.m_paletteBarIndex)
                paletteBar.CurrentPaletteName = currentPaletteName
                paletteBar.SplitterPosition = splitterPosition

                If (visible) Then
                    ' Visible is only ever switched on here; Visible="false" leaves the bar as it
                    ' was.
                    paletteBar.Visible = visible
                End If

                ' Advanced only when a bar received settings.
                Me.m_paletteBarIndex += 1
            End If
        End If
    End Sub


#End Region

#Region " Semantic Databases "

    ''' <summary>
    ''' Adds a database proxy, or reuses one already on the chart. AddDatabase is tried first. On a
    ''' COMException, the existing proxies are searched for the same ClassID and InstanceName, and
    ''' the exception is rethrown only if none matches. The proxy's position is recorded under
    ''' "ClassID_InstanceName" in m_databaseProxies and under the element's Id in m_idRefs.
    ''' EntityObjects and LinkObjects children are then imported into it.
    ''' </summary>
    Private Sub ImportDatabaseProxy()

        Dim READ As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer
        Dim className As String = ""
        Dim classId As String = ""
        Dim displayName As String = ""
        Dim instanceName As String = ""
        Dim connectString As String = ""
        Dim attributeName As String
        Dim linkTypeId As String = ""
        Dim database As LNDatabaseProxy = Nothing
        Dim proxyIndex As Integer
        Dim multipleKeys As Boolean = False
        Dim previouslyConnected As Boolean

        parentDepth = reader.Depth

        Do While (reader.MoveToNextAttribute())

            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Id"
                    ' Despite the local's name, this is the proxy's own Id, registered below with
                    ' the proxy index.
                    linkTypeId = reader.Value

                Case "ClassID"
                    classId = reader.Value

                Case "ClassName"
                    className = reader.Value

                Case "InstanceName"
                    instanceName = reader.Value

                Case "DisplayName"
                    displayName = reader.Value

                Case "ConnectString"
                    connectString = reader.Value

                Case "MultipleKeysEnabled"
                    multipleKeys = XmlConvert.ToBoolean(reader.Value)

            End Select

        Loop

        Try
            ' The count before adding is the index the new proxy takes; for example, 2 when two
            ' proxies already exist.
            proxyIndex = m_chart.DatabaseCount
            database = m_chart.AddDatabase(className, classId, instanceName, connectString)

        Catch ex As COMException
            ' Check if the database has previously been added.
            proxyIndex = 0

            If m_chart.DatabaseCount > 0 Then
                ' The search increments after each test, so the index is one past the match when
                ' the loop ends. For example, a match at index 2 leaves 3, and the decrement below
                ' restores 2.
                Do While (Not (previouslyConnected) AndAlso (proxyIndex < m_chart.DatabaseCount))
                    database = m_chart.Database(proxyIndex)
                    previouslyConnected = (database.ClassID = classId AndAlso database.InstanceName = instanceName)
                    proxyIndex += 1

                Loop

                proxyIndex -= 1

            End If

            ' No existing proxy matches, so the original COMException is rethrown. database is
            ' cleared first, so the Finally block registers nothing.
            If Not previouslyConnected Then
                database = Nothing
                Throw
            End If

        Finally
            ' Runs both after a successful add and after finding an existing proxy; DisplayName
            ' changes only when the element gave one.
            If (Not database Is Nothing) Then
                If (Not displayName.Equals(String.Empty)) Then
                    database.DisplayName = displayName
                End If
                database.MultipleKeysEnabled = multipleKeys
                Me.m_databaseProxies.Add(classId & "_" & instanceName, proxyIndex)
            End If
        End Try


        If (linkTypeId Is Nothing OrElse linkTypeId.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            ' The value is the proxy index, which DatabaseProxyReference attributes on keys read
            ' back with CInt.
            Me.m_idRefs.Add(linkTypeId, proxyIndex)
        End If

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "EntityObjects"

                            ' Reached only when a proxy was added or found, since every other path
                            ' has already thrown.
                            Me.ImportDatabaseEntities(database)


                        Case "LinkObjects"
                            Me.ImportDatabaseLinks(database)


                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

    End Sub

#Region " Database Entities "

    ''' <summary>
    ''' Reads an EntityObjects element and imports each DatabaseObjectProxy child into the proxy.
    ''' </summary>
    Private Sub ImportDatabaseEntities(ByVal proxy As LNDatabaseProxy)

        Dim READ As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "DatabaseObjectProxy"
                            Me.ImportDatabaseEntityObjectProxy(proxy)


                        Case Else
                            Me.m_reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

    End Sub

    ''' <summary>
    ''' Finds or adds an entity object on the proxy by Name. Its Id is registered with a
    ''' DatabaseObjectProxyLocation holding the proxy index and object index. A semantic type is set
    ''' if the object has none, and its property types are imported. A new object gets the entity
    ''' type named by PreferredType or its reference, created if unknown.
    ''' </summary>
    Private Sub ImportDatabaseEntityObjectProxy(ByVal proxy As LNDatabaseProxy)

        Dim reader As XmlReader = Me.m_reader
        Dim entityType As LNEntityType
        Dim attributeName As String
        Dim found As Boolean
        Dim typeId As String = ""
        Dim objectRef As New DatabaseObjectProxyLocation
        Dim proxyIndex As Integer = 0
        Dim typeName As String = ""
        Dim preferredTypeName As String = ""
        Dim semanticType As LNSemanticType = Nothing
        Dim semanticTypeGuidValue As String = ""
        Dim parentDepth As Integer

        Do While (reader.MoveToNextAttribute())

            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Id"
                    typeId = reader.Value

                Case "Name"
                    typeName = reader.Value

                Case "PreferredType"
                    preferredTypeName = reader.Value

                Case "PreferredTypeReference"
                    preferredTypeName = CStr(Me.m_idRefs(reader.Value))

                Case "SemanticTypeGuid"
                    semanticTypeGuidValue = reader.Value

            End Select

        Loop

        ' The proxy index comes from m_databaseProxies rather than being passed in, so
        ' ImportDatabaseProxy must have registered the proxy.
        objectRef.DatabaseProxyIndex = CInt(Me.m_databaseProxies(proxy.ClassID & "_" & proxy.InstanceName))

        If ((proxy.EntityObjects.Count > 0)) Then

            ' Linear search by name. For example, with objects [A, B, C] and name B, the loop
            ' tests 0 and 1, the index becomes 2, and the decrement gives 1. With no match the
            ' index ends at Count, the position the Add below fills.
            Do While ((Not found) AndAlso (proxyIndex < proxy.EntityObjects.Count))

                found = (proxy.EntityObjects(proxyIndex).Name = typeName)

                proxyIndex += 1

            Loop

            If (found) Then
                proxyIndex -= 1
            End If

        End If

        objectRef.DatabaseObjectProxyIndex = proxyIndex

        If (typeId Is Nothing OrElse typeId.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            ' The registered location lets a key's DatabaseObjectProxyReference reach both the
            ' proxy and the object in one step.
            Me.m_idRefs.Add(typeId, objectRef)
        End If

        ' The entity type is resolved even when the object already exists, so an unknown preferred
        ' type name is created either way.
        entityType = GetOrCreateEntityType(preferredTypeName)

        ' An index equal to Count means no object with that name was found, so one is added at
        ' that index.
        If (proxyIndex = proxy.EntityObjects.Count) Then
            proxy.EntityObjects.Add(typeName, entityType)
        End If

        Dim databaseEntity As LNDatabaseObjectProxy = proxy.EntityObjects(proxyIndex)

        ' An object that already has a semantic type keeps it.
        If Not semanticTypeGuidValue.Equals("") AndAlso Not databaseEntity Is Nothing AndAlso databaseEntity.SemanticType Is Nothing Then
            semanticType = Me.m_typeManager.FindSemanticType(semanticTypeGuidValue)

            If (Not (semanticType) Is Nothing) Then
                databaseEntity.SemanticType = semanticType
            End If
        End If

        ' This loop differs from the others. parentDepth follows the current node, and the loop
        ' leaves on any non-whitespace node that is not an element, such as an end tag, or when
        ' the depth drops. A DatabaseObjectProxy it meets, nested or following, is imported by a
        ' recursive call.
        Do While (reader.Read())

            parentDepth = reader.Depth

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "DatabasePropertyTypeCollection"
                            Me.ImportDataBasePropertyTypeCollection(databaseEntity)

                        Case "DatabaseObjectProxy"
                            Me.ImportDatabaseEntityObjectProxy(proxy)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    If (reader.NodeType <> XmlNodeType.Whitespace) Then
                        Exit Do
                    End If

            End Select

            If ((reader.Depth < parentDepth)) Then
                Exit Do
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Reads DatabasePropertyType children into the object proxy until the collection's end tag.
    ''' </summary>
    Private Sub ImportDataBasePropertyTypeCollection(ByVal objectProxy As LNDatabaseObjectProxy)

        Dim READ As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth

        Do While (READ AndAlso reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "DatabasePropertyType"
                            Me.ImportDataBasePropertyType(objectProxy)


                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop
    End Sub

    ''' <summary>
    ''' Defines a property type on an object proxy. It registers Id → name. When both Name and
    ''' DataType are given and the proxy has no type with that name, it adds one with the matching
    ''' data type, semantic type and data form.
    ''' </summary>
    Private Sub ImportDataBasePropertyType(ByVal objectProxy As LNDatabaseObjectProxy)

        Dim reader As XmlReader = Me.m_reader
        Dim databasePropertyType As LNDatabasePropertyType
        Dim name As String = ""
        Dim dataType As String = ""
        Dim dataFormGUId As String = ""
        Dim dataForm As LNDataForm
        Dim datatypeEnum As AttributeType
        Dim id As String = ""
        Dim semanticType As LNPropertySemanticType = Nothing
        Dim semanticTypeGuidValue As String = ""

        dataForm = Nothing

        Do While (reader.MoveToNextAttribute())

            ' Attributes are read by name straight from the attribute node.
            Select Case reader.Name
                Case "Id"
                    id = reader.Value

                Case "DataFormGuid"
                    dataFormGUId = reader.Value

                Case "DataType"
                    dataType = reader.Value

                Case "Name"
                    name = reader.Value

                Case "SemanticTypeGuid"
                    semanticTypeGuidValue = reader.Value

            End Select

        Loop

        If (id Is Nothing OrElse id.Equals("")) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            ' The name is registered, so DatabasePropertyTypeReference attributes on key
            ' properties resolve to it.
            Me.m_idRefs.Add(id, name)
        End If

        If (Not name.Equals("") AndAlso Not dataType.Equals("")) Then
            databasePropertyType = objectProxy.DatabasePropertyTypes.Find(name)

            If (databasePropertyType Is Nothing) Then
                ' DataType must spell an AttributeType member name as ToString gives it, such as
                ' "ltString". Any other text leaves datatypeEnum at the enumeration's default.
                Select Case dataType
                    Case AttributeType.ltString.ToString

                        datatypeEnum = AttributeType.ltString

                    Case AttributeType.ltLogical.ToString

                        datatypeEnum = AttributeType.ltLogical

                    Case AttributeType.ltNumeric.ToString

                        datatypeEnum = AttributeType.ltNumeric

                    Case AttributeType.ltDate.ToString

                        datatypeEnum = AttributeType.ltDate

                End Select

                If Not semanticTypeGuidValue.Equals("") Then
                    semanticType = DirectCast(Me.m_typeManager.FindSemanticType(semanticTypeGuidValue), LNPropertySemanticType)
                End If

                ' The semantic type is Nothing unless a GUID was given and found.
                databasePropertyType = objectProxy.DatabasePropertyTypes.Add(semanticType, name, datatypeEnum)

                If Not dataFormGUId.Equals("") Then
                    ' The data form is looked up by GUID and assigned as found.
                    dataForm = m_typeManager.FindDataForm(dataFormGUId)
                    databasePropertyType.DataForm = dataForm
                End If
            End If
        End If

    End Sub

#End Region

#Region " Database Links "

    ''' <summary>
    ''' Reads a LinkObjects element and imports each DatabaseObjectProxy child as a link object.
    ''' </summary>
    Private Sub ImportDatabaseLinks(ByVal proxy As LNDatabaseProxy)

        Dim READ As Boolean = True
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "DatabaseObjectProxy"
                            Me.ImportDatabaseLinkObjectProxy(proxy)


                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

    End Sub

    ''' <summary>
    ''' The link counterpart of ImportDatabaseEntityObjectProxy. It finds or adds a link object by
    ''' name with a link type from PreferredType, registers its location, sets a missing semantic
    ''' type and imports property types, using the same search and loop rules.
    ''' </summary>
    Private Sub ImportDatabaseLinkObjectProxy(ByVal proxy As LNDatabaseProxy)

        Dim reader As XmlReader = Me.m_reader
        Dim linkType As LNLinkType
        Dim attributeName As String
        Dim name As String = ""
        Dim found As Boolean
        Dim typeId As String = ""
        Dim objectRef As New DatabaseObjectProxyLocation
        Dim proxyIndex As Integer = 0
        Dim preferredTypeName As String = ""
        Dim semanticType As LNSemanticType = Nothing
        Dim semanticTypeGuidValue As String = ""
        Dim parentDepth As Integer

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Id"
                    typeId = reader.Value

                Case "Name"
                    name = reader.Value

                Case "PreferredType"
                    preferredTypeName = reader.Value


                Case "PreferredTypeReference"
                    preferredTypeName = CStr(Me.m_idRefs(reader.Value))

                Case "SemanticTypeGuid"
                    semanticTypeGuidValue = reader.Value

            End Select

        Loop

        objectRef.DatabaseProxyIndex = CInt(Me.m_databaseProxies(proxy.ClassID & "_" & proxy.InstanceName))

        If ((proxy.LinkObjects.Count > 0)) Then

            ' Same search: the index ends at the match, or at Count when none matches.
            Do While ((Not found) AndAlso (proxyIndex < proxy.LinkObjects.Count))

                found = (proxy.LinkObjects(proxyIndex).Name = name)

                proxyIndex += 1

            Loop

            If (found) Then
                proxyIndex -= 1
            End If

        End If

        objectRef.DatabaseObjectProxyIndex = proxyIndex

        If (typeId Is Nothing OrElse typeId.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            Me.m_idRefs.Add(typeId, objectRef)

        End If

        linkType = GetOrCreateLinkType(preferredTypeName)

        If (proxyIndex = proxy.LinkObjects.Count) Then
            proxy.LinkObjects.Add(name, linkType)
        End If

        Dim objectProxy As LNDatabaseObjectProxy = proxy.LinkObjects(proxyIndex)

        If Not semanticTypeGuidValue.Equals("") AndAlso Not objectProxy Is Nothing AndAlso objectProxy.SemanticType Is Nothing Then
            semanticType = Me.m_typeManager.FindSemanticType(semanticTypeGuidValue)

            If Not semanticType Is Nothing Then
                objectProxy.SemanticType = semanticType
            End If
        End If

        ' Same exit rules as the entity version, including the recursive call for
        ' DatabaseObjectProxy elements.
        Do While (reader.Read())
            parentDepth = reader.Depth

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "DatabasePropertyTypeCollection"
                            Me.ImportDataBasePropertyTypeCollection(objectProxy)

                        Case "DatabaseObjectProxy"
                            Me.ImportDatabaseLinkObjectProxy(proxy)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    If (reader.NodeType <> XmlNodeType.Whitespace) Then
                        Exit Do
                    End If

            End Select

            If ((reader.Depth < parentDepth)) Then
                Exit Do
            End If

        Loop

    End Sub

#End Region

#Region " Create Convenience Methods "

    ''' <summary>
    ''' Returns the chart entity type with this name, adding one with icon file "General" and
    ''' DefaultTypeColour when none exists. Styles and database entity objects use it, so a named
    ''' type is always available.
    ''' </summary>
    Private Function GetOrCreateEntityType(ByVal typeName As String) As LNEntityType
        Dim theType As LNEntityType = Nothing
        Dim theTypes As LNEntityTypeCollection

        theTypes = Me.m_chart.EntityTypes

        theType = theTypes.Find(typeName)

        If (theType Is Nothing) Then
            theType = theTypes.Add(typeName, "General", DefaultTypeColour)
        End If

        Return theType
    End Function

    ''' <summary>
    ''' Returns the chart link type with this name, adding one with DefaultTypeColour when none
    ''' exists.
    ''' </summary>
    Private Function GetOrCreateLinkType(ByVal typeName As String) As LNLinkType
        Dim theType As LNLinkType = Nothing
        Dim theTypes As LNLinkTypeCollection

        theTypes = Me.m_chart.LinkTypes

        theType = theTypes.Find(typeName)

        If (theType Is Nothing) Then
            theType = theTypes.Add(typeName, DefaultTypeColour)
        End If

        Return theType

    End Function

#End Region

#End Region

#Region " Date/Time Format "

    ''' <summary>
    ''' Defines a date/time format. It registers Id → name and adds the name and format string,
    ''' unless a format with that name exists; an existing format keeps its own format string.
    ''' </summary>
    Private Sub ImportDateTimeFormat()

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim idAttributeValue As String = ""
        Dim nameAttributeValue As String = ""
        Dim formatAttributeValue As String = ""
        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName

                Case "Id"
                    idAttributeValue = reader.Value

                Case "Name"
                    nameAttributeValue = reader.Value

                Case "Format"
                    formatAttributeValue = reader.Value

            End Select

        Loop

        If (idAttributeValue Is Nothing OrElse idAttributeValue.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            Me.m_idRefs.Add(idAttributeValue, nameAttributeValue)
        End If

        If (Me.m_chart.DateTimeFormats.Find(nameAttributeValue) Is Nothing) Then
            m_chart.DateTimeFormats.Add(nameAttributeValue, formatAttributeValue)
        End If
    End Sub

#End Region

#Region " Default Styles "

    ''' <summary>
    ''' Updates the chart's default box style from CIStyle and BoxStyle children. It works on the
    ''' fetched style and assigns it back at the end, while fresh Xml style objects collect the
    ''' attributes.
    ''' </summary>
    Private Sub ImportCurrentBoxStyle()

        Dim READ As Boolean = True
        Dim xmlBoxStyle As XmlBoxStyle
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim chartBoxStyle As LNBoxStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlBoxStyle = New XmlBoxStyle

        chartBoxStyle = m_chart.CurrentBoxStyle

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartBoxStyle)

                        Case "BoxStyle"
                            Me.ImportBoxStyle(xmlBoxStyle, chartBoxStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

        ' The edited style is assigned back once, after both children have been applied.
        m_chart.CurrentBoxStyle = chartBoxStyle
    End Sub

    ''' <summary>
    ''' Same pattern for the default circle style.
    ''' </summary>
    Private Sub ImportCurrentCircleStyle()

        Dim READ As Boolean = True
        Dim xmlCircleStyle As XmlCircleStyle
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = m_reader.Depth
        Dim chartCircleStyle As LNCircleStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlCircleStyle = New XmlCircleStyle

        chartCircleStyle = m_chart.CurrentCircleStyle

        Do While (READ AndAlso reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartCircleStyle)

                        Case "CircleStyle"
                            Me.ImportCircleStyle(xmlCircleStyle, chartCircleStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

        m_chart.CurrentCircleStyle = chartCircleStyle
    End Sub

    ''' <summary>
    ''' Same pattern for the default event style.
    ''' </summary>
    Private Sub ImportCurrentEventStyle()

        Dim READ As Boolean = True
        Dim xmlEventStyle As XmlEventStyle
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = m_reader.Depth
        Dim chartEventStyle As LNEventStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlEventStyle = New XmlEventStyle

        chartEventStyle = m_chart.CurrentEventStyle

        Do While (READ AndAlso reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartEventStyle)

                        Case "EventStyle"
                            Me.ImportEventStyle(xmlEventStyle, chartEventStyle)


                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

        m_chart.CurrentEventStyle = chartEventStyle
    End Sub

    ''' <summary>
    ''' Same pattern for the default icon style.
    ''' </summary>
    Private Sub ImportCurrentIconStyle()

        Dim READ As Boolean = True
        Dim xmlIconStyle As XmlIconStyle
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim chartIconStyle As LNIconStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlIconStyle = New XmlIconStyle

        chartIconStyle = m_chart.CurrentIconStyle

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartIconStyle)

                        Case "IconStyle"
                            Me.ImportIconStyle(xmlIconStyle, chartIconStyle)


                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop
        m_chart.CurrentIconStyle = chartIconStyle

    End Sub

    ''' <summary>
    ''' Same pattern for the default label style.
    ''' </summary>
    Private Sub ImportCurrentLabelStyle()

        Dim READ As Boolean = True
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim xmlLabelStyle As XmlLabelStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim chartLabelStyle As LNLabelStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlLabelStyle = New XmlLabelStyle

        chartLabelStyle = m_chart.CurrentLabelStyle

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartLabelStyle)

                        Case "LabelStyle"
                            Me.ImportLabelStyle(xmlLabelStyle, chartLabelStyle)


                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

        m_chart.CurrentLabelStyle = chartLabelStyle
    End Sub

    ''' <summary>
    ''' Same pattern for the default link style; only CIStyle and LinkStyle children are applied.
    ''' </summary>
    Private Sub ImportCurrentLinkStyle()

        Dim READ As Boolean = True
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim xmlLinkStyle As XmlLinkStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = m_reader.Depth
        Dim chartLinkStyle As LNLinkStyle
        Dim chartConnectionStyle As LNConnectionStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlLinkStyle = New XmlLinkStyle

        chartLinkStyle = m_chart.CurrentLinkStyle
        chartConnectionStyle = m_chart.CurrentConnectionStyle

        Do While (READ AndAlso reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartLinkStyle)

                        Case "LinkStyle"
                            Me.ImportLinkStyle(xmlLinkStyle, chartLinkStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

        m_chart.CurrentLinkStyle = chartLinkStyle

    End Sub

    ''' <summary>
    ''' Same pattern for the default OLE item style.
    ''' </summary>
    Private Sub ImportCurrentOleItemStyle()

        Dim READ As Boolean = True
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim xmlOleItemStyle As XmlOleItemStyle
        Dim chartOleItemStyle As LNOleItemStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlOleItemStyle = New XmlOleItemStyle

        chartOleItemStyle = m_chart.CurrentOleItemStyle

        Do While (READ AndAlso reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartOleItemStyle)

                        Case "OleItemStyle"
                            Me.ImportOleItemStyle(xmlOleItemStyle, chartOleItemStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

        m_chart.CurrentOleItemStyle = chartOleItemStyle

    End Sub

    ''' <summary>
    ''' Same pattern for the default text block style.
    ''' </summary>
    Private Sub ImportCurrentTextBlockStyle()

        Dim READ As Boolean = True
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim xmlTextBlockStyle As XmlTextBlockStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim chartTextBlockStyle As LNTextBlockStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlTextBlockStyle = New XmlTextBlockStyle

        chartTextBlockStyle = m_chart.CurrentTextBlockStyle

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartTextBlockStyle)

                        Case "TextBlockStyle"
                            Me.ImportTextBlockStyle(xmlTextBlockStyle, chartTextBlockStyle)


                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

        m_chart.CurrentTextBlockStyle = chartTextBlockStyle

    End Sub

    ''' <summary>
    ''' Same pattern for the default theme style.
    ''' </summary>
    Private Sub ImportCurrentThemeStyle()
        Dim READ As Boolean = True
        Dim xmlChartItemStyle As XmlChartItemStyle
        Dim xmlThemeStyle As XmlThemeStyle
        Dim reader As XmlReader = Me.m_reader
        Dim parentDepth As Integer = reader.Depth
        Dim chartThemeStyle As LNThemeStyle

        xmlChartItemStyle = New XmlChartItemStyle
        xmlThemeStyle = New XmlThemeStyle

        chartThemeStyle = m_chart.CurrentThemeStyle

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "CIStyle"
                            Me.ImportChartItemStyle(xmlChartItemStyle, chartThemeStyle)

                        Case "ThemeStyle"
                            Me.ImportThemeStyle(xmlThemeStyle, chartThemeStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

        m_chart.CurrentThemeStyle = chartThemeStyle
    End Sub


#End Region

#Region " Strings "

    ''' <summary>
    ''' Adds a string to the current collection and registers its Id with the string's index, the
    ''' value that grade references on items and cards resolve to. In grading mode the text is
    ''' searched for and appended only when absent. Otherwise the index is the string's position
    ''' among its siblings, as counted by ImportChart.
    ''' </summary>
    Private Sub ImportString()

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim value As String = ""
        Dim idAttributeValue As String = ""
        Dim textAttributeValue As String = ""
        Dim stringId As Integer = 0
        Dim valueFound As Boolean = True
        Dim isGradeString As Boolean

        isGradeString = (m_stringCollection Is m_chart.GradeOne _
                         OrElse m_stringCollection Is m_chart.GradeTwo _
                         OrElse m_stringCollection Is m_chart.GradeThree)

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Id"
                    idAttributeValue = reader.Value

                Case "Text"
                    textAttributeValue = reader.Value

            End Select
        Loop

        If (m_useGradingSystem) Then

            With m_stringCollection
                ' valueFound means "not yet matched" and stays True until an equal string is met.
                ' For example, with [A, B] and text B, index 0 fails and index 1 matches; stringId
                ' ends at 2 and is stepped back to 1. With text C the loop ends at 2, C is
                ' appended, and 2 is its index.
                Do While (valueFound AndAlso stringId < .Count())
                    value = .GetItem(stringId)
                    valueFound = (value <> textAttributeValue)

                    stringId += 1

                Loop

                ' An empty collection skips the loop, so the first string is appended at index 0.
                If valueFound Then
                    .Append(textAttributeValue)
                Else
                    stringId -= 1
                End If

            End With

        Else
            ' Outside grading mode, the chart's existing strings are neither searched nor added
            ' to; the positions in the document are used as they are.
            stringId = m_stringIndex
        End If

        If (idAttributeValue Is Nothing OrElse idAttributeValue.Length = 0) Then
            If (Me.m_idRefsEnabled) Then
                Throw New XmlException("IDREF not specified.")
            End If
        Else
            ' The index is registered as an Integer and read back with CInt by ImportChartItem and
            ' ImportCard.
            Me.m_idRefs.Add(idAttributeValue, stringId)
        End If
    End Sub

#End Region

#Region " Time Bar"

    ''' <summary>
    ''' Applies the TimeBar element: colours and the new-view flag from attributes, then the
    ''' interval, marker and tick band styles from its children.
    ''' </summary>
    Private Sub ImportTimeBar()
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim READ As Boolean = True
        Dim parentDepth As Integer = reader.Depth

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "BackColour"
                    m_chart.TimeBar.BackColour = XmlConvert.ToInt32(reader.Value)

                Case "BorderLineColour"
                    m_chart.TimeBar.BorderLineColour = XmlConvert.ToInt32(reader.Value)

                Case "NewViewTimeBarVisible"
                    m_chart.TimeBar.NewViewTimeBarVisible = XmlConvert.ToBoolean(reader.Value)

            End Select

        Loop

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "TimeBarIntervalBandStyle"
                            Me.ImportTimeBarIntervalBand(m_chart.TimeBar.IntervalBandStyle)

                        Case "TimeBarMarkerBandStyle"
                            Me.ImportTimeBarMarkerBand(m_chart.TimeBar.MarkerBandStyle)

                        Case "TimeBarTickBandStyle"
                            Me.ImportTimeBarTickBand(m_chart.TimeBar.TickBandStyle)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop

    End Sub

    ''' <summary>
    ''' Sets an interval band's alignment, line colour and visibility, then its font from a Font
    ''' child.
    ''' </summary>
    Private Sub ImportTimeBarIntervalBand(ByVal intervalBand As LNTimeBarIntervalBandStyle)

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim READ As Boolean = True
        Dim parentDepth As Integer = reader.Depth

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "IntervalLabelAlignment"
                    intervalBand.IntervalLabelAlignment = XmlChartConvert.ToTimeBarLabelAlignment(reader.Value)

                Case "LineColour"
                    intervalBand.LineColour = XmlConvert.ToInt32(reader.Value)

                Case "Visible"
                    intervalBand.Visible = XmlConvert.ToBoolean(reader.Value)

            End Select

        Loop

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name

                        Case "Font"
                            intervalBand.Font = Me.ImportFont()

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

    End Sub

    ''' <summary>
    ''' Sets a marker band's colours and visibility; the element's children are not read here.
    ''' </summary>
    Private Sub ImportTimeBarMarkerBand(ByVal markerBand As LNTimeBarMarkerBandStyle)

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "OverLappingMarkerSymbolColour"
                    markerBand.OverLappingMarkerSymbolColour = XmlConvert.ToInt32(reader.Value)

                Case "MarkerSymbolColour"
                    markerBand.MarkerSymbolColour = XmlConvert.ToInt32(reader.Value)

                Case "Visible"
                    markerBand.Visible = XmlConvert.ToBoolean(reader.Value)

            End Select

        Loop

    End Sub

    ''' <summary>
    ''' Sets a tick band's alignment, line colour and visibility, then its font from a Font child.
    ''' </summary>
    Private Sub ImportTimeBarTickBand(ByVal tickBand As LNTimeBarTickBandStyle)

        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim READ As Boolean = True
        Dim parentDepth As Integer = reader.Depth

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "MajorTickLabelAlignment"
                    tickBand.MajorTickLabelAlignment = XmlChartConvert.ToTimeBarLabelAlignment(reader.Value)

                Case "LineColour"
                    tickBand.LineColour = XmlConvert.ToInt32(reader.Value)

                Case "Visible"
                    tickBand.Visible = XmlConvert.ToBoolean(reader.Value)

            End Select

        Loop

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "Font"
                            tickBand.Font = Me.ImportFont()

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop


    End Sub

#End Region

#Region " Print Settings "

    ''' <summary>
    ''' Applies print settings. Each attribute is set inside its own empty Try, so a value that
    ''' fails to convert or is refused is dropped without being logged. The page settings object is
    ''' fetched, edited by a PageSettings child and assigned back after the children; header and
    ''' footer collections are read in between.
    ''' </summary>
    Private Sub ImportPrintSettings()
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim READ As Boolean = True
        Dim parentDepth As Integer = reader.Depth
        Dim pageSettings As LNPageSettings

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName

                Case "Border"
                    Try
                        m_chart.PrintSettings.Border = XmlChartConvert.ToBorderOption(reader.Value)
                    Catch
                    End Try

                Case "CentreChart"
                    Try
                        m_chart.PrintSettings.CentreChart = XmlConvert.ToBoolean(reader.Value)
                    Catch
                    End Try

                Case "ColourTimeBarBackground"
                    Try
                        m_chart.PrintSettings.ColourTimeBarBackground = XmlConvert.ToBoolean(reader.Value)
                    Catch
                    End Try

                Case "HorzPages"
                    Try
                        m_chart.PrintSettings.HorzPages = XmlConvert.ToInt32(reader.Value)
                    Catch
                    End Try

                Case "NumberPages"
                    Try
                        m_chart.PrintSettings.NumberPages = XmlConvert.ToBoolean(reader.Value)
                    Catch
                    End Try

                Case "OverlapPages"
                    Try
                        m_chart.PrintSettings.OverlapPages = XmlConvert.ToBoolean(reader.Value)
                    Catch
                    End Try


                Case "PrintChartBackground"
                    Try
                        m_chart.PrintSettings.PrintChartBackground = XmlConvert.ToBoolean(reader.Value)
                    Catch
                    End Try

                Case "PrintThemePane"
                    Try
                        m_chart.PrintSettings.PrintThemePane = XmlChartConvert.ToPrintOptions(reader.Value)
                    Catch
                    End Try

                Case "PrintTimeBar"
                    Try
                        m_chart.PrintSettings.PrintTimeBar = XmlChartConvert.ToPrintOptions(reader.Value)
                    Catch
                    End Try

                Case "VertPages"
                    Try
                        m_chart.PrintSettings.VertPages = XmlConvert.ToInt32(reader.Value)
                    Catch
                    End Try

            End Select

        Loop

        ' Fetched once before the children and assigned back after them, so the PageSettings child
        ' edits this one object.
        pageSettings = m_chart.PrintSettings.PageSettings
        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "PageSettings"
                            Me.ImportPageSettings(pageSettings)

                        ' Both collections share one reader; each Header or Footer child declares
                        ' which it is by its own name.
                        Case "HeaderCollection", "FooterCollection"
                            Me.ImportPrintHeaderFooters()

                        Case Else
                            reader.Skip()
                    End Select
                Case Else
                    READ = (reader.Depth > parentDepth)
            End Select

        Loop
        m_chart.PrintSettings.PageSettings = pageSettings
    End Sub

    ''' <summary>
    ''' Routes Header and Footer children to ImportPrintHeaderFooter until the collection's end tag.
    ''' </summary>
    Private Sub ImportPrintHeaderFooters()
        Dim reader As XmlReader = Me.m_reader
        Dim READ As Boolean = True
        Dim parentDepth As Integer = reader.Depth

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "Header"
                            Me.ImportPrintHeaderFooter(True)

                        Case "Footer"
                            Me.ImportPrintHeaderFooter(False)

                        Case Else
                            reader.Skip()

                    End Select

                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select

        Loop
    End Sub

    ''' <summary>
    ''' Sets one header or footer slot from Position, Property and Visible attributes. Position
    ''' defaults to lcLeft and Visible to False, and any exception from the print settings is
    ''' discarded.
    ''' </summary>
    Private Sub ImportPrintHeaderFooter(ByVal isHeader As Boolean)
        Dim position As HeaderFooterPosition = HeaderFooterPosition.lcLeft
        Dim propertyName As String = String.Empty
        Dim visible As Boolean = False
        Dim reader As XmlReader = Me.m_reader

        Do While (reader.MoveToNextAttribute())
            Select Case reader.Name
                Case "Position"
                    position = XmlChartConvert.ToHeaderFooterPosition(reader.Value)

                Case "Property"
                    propertyName = reader.Value

                Case "Visible"
                    visible = XmlConvert.ToBoolean(reader.Value)

            End Select
        Loop

        Try
            If isHeader Then
                m_chart.PrintSettings.SetHeaderInformation(position, propertyName, visible)
            Else
                m_chart.PrintSettings.SetFooterInformation(position, propertyName, visible)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets margins, orientation, paper size, reduction and theme name width; as with the print
    ''' settings, each value that fails is dropped silently.
    ''' </summary>
    Private Sub ImportPageSettings(ByVal pageSettings As LNPageSettings)
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "BottomMargin"
                    Try
                        pageSettings.BottomMargin = XmlConvert.ToInt32(reader.Value)
                    Catch

                    End Try

                Case "LeftMargin"
                    Try
                        pageSettings.LeftMargin = XmlConvert.ToInt32(reader.Value)
                    Catch

                    End Try

                Case "Orientation"
                    Try
                        pageSettings.Orientation = XmlChartConvert.ToPrintOrientation(reader.Value)
                    Catch

                    End Try

                Case "PaperSize"
                    Try
                        pageSettings.PaperSize = XmlConvert.ToInt32(reader.Value)
                    Catch

                    End Try

                Case "PaperSizeString"
                    Try
                        pageSettings.PaperSizeString = reader.Value
                    Catch

                    End Try

                Case "Reduction"
                    Try
                        pageSettings.Reduction = XmlConvert.ToInt32(reader.Value)
                    Catch

                    End Try

                Case "RightMargin"
                    Try
                        pageSettings.RightMargin = XmlConvert.ToInt32(reader.Value)
                    Catch

                    End Try

                Case "TopMargin"
                    Try
                        pageSettings.TopMargin = XmlConvert.ToInt32(reader.Value)
                    Catch

                    End Try

                Case "ThemeNameWidth"
                    Try
                        pageSettings.ThemeNameWidth = XmlConvert.ToInt32(reader.Value)
                    Catch

                    End Try

            End Select

        Loop
    End Sub


#End Region

#Region " Custom Properties "

    ''' <summary>
    ''' Adds a custom property named by Name, typed by Type and valued by Value, only when the chart
    ''' does not already have one with that name. An empty Value becomes a single space before
    ''' conversion. A Type other than Boolean, Date, Decimal, Double, Integer or String adds
    ''' nothing.
    ''' </summary>
    Private Sub ImportCustomProperty()
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String

        Dim value As Object = Nothing
        Dim propName As String = String.Empty
        Dim propType As String = String.Empty
        Dim propValue As String = String.Empty
        Dim exists As Boolean = False

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Name"
                    propName = reader.Value

                Case "Type"
                    propType = reader.Value

                Case "Value"
                    propValue = reader.Value

            End Select
        Loop

        If Not propName.Equals(String.Empty) AndAlso _
           Not propType.Equals(String.Empty) Then

            ' GetValue reports whether the name exists; the value it returns is overwritten below.
            exists = m_chart.CustomProperties.GetValue(propName, value)

            If Not exists Then
                If propValue.Equals(String.Empty) Then propValue = " "

                Select Case propType
                    Case "Boolean"
                        value = XmlConvert.ToBoolean(propValue)

                    Case "Date"
                        value = XmlConvert.ToDateTime(propValue, Me.DefaultDateTimeFormat)

                    Case "Decimal"
                        value = XmlConvert.ToDecimal(propValue)

                    Case "Double"
                        value = XmlConvert.ToDouble(propValue)

                    Case "Integer"
                        value = XmlConvert.ToInt32(propValue)

                    Case "String"
                        value = propValue

                    Case Else
                        ' An unknown type name leaves without touching the chart.
                        Exit Sub

                End Select
                m_chart.CustomProperties.SetValue(propName, value)
            End If
        End If
    End Sub

#End Region

#Region " Summary Fields "

    ''' <summary>
    ''' Sets one summary field. A missing Type leaves fieldType at its enumeration default.
    ''' </summary>
    Private Sub ImportSummaryField()
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim fieldType As SummaryFields
        Dim field As String = ""

        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Type"
                    fieldType = XmlChartConvert.ToSummaryFields(reader.Value)

                Case "Field"
                    field = reader.Value
            End Select
        Loop

        m_chart.Summary.Field(fieldType) = field
    End Sub

#End Region

#Region " Legend Definition "

    ''' <summary>
    ''' Rebuilds the legend. Its current properties are read as defaults and its items cleared. The
    ''' LegendDefinition attributes override arrangement, alignment, position and visibility,
    ''' LegendItem children add items, and SetProperties writes everything back at the end. The
    ''' chart is cast to ILNLegend for this.
    ''' </summary>
    Private Sub ImportLegendDefinition()
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim READ As Boolean = True
        Dim arrange As Integer
        Dim isShown As Boolean
        Dim horizAlign As Integer
        Dim vertAlign As Integer
        Dim x As Integer
        Dim y As Integer
        Dim font As Interop.cyriRo.LNFont = Nothing
        Dim parentDepth As Integer
        Dim legend As Internal.Legend.ILNLegend = CType(Me.m_chart, Internal.Legend.ILNLegend)

        ' Read before Clear, so properties the element omits keep their values.
        legend.GetProperties(arrange, vertAlign, horizAlign, x, y, _
                            font, isShown)
        legend.Clear()

        parentDepth = reader.Depth
        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "Arrange"
                    arrange = CInt(XmlChartConvert.ToLegendArrangement(reader.Value))

                Case "Shown"
                    isShown = XmlConvert.ToBoolean(reader.Value)

                Case "HorizontalAlignment"
                    horizAlign = CInt(XmlChartConvert.ToLegendHorizontalAlignment(reader.Value))

                Case "VerticalAlignment"
                    vertAlign = CInt(XmlChartConvert.ToLegendVerticalAlignment(reader.Value))

                Case "X"
                    x = XmlConvert.ToInt32(reader.Value)

                Case "Y"
                    y = XmlConvert.ToInt32(reader.Value)

            End Select
        Loop

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "LegendItem"
                            ImportLegendItem(legend)

                        Case "Font"
                            ' A Font child replaces the legend font; otherwise the font read from
                            ' GetProperties is passed back.
                            font = CType(ImportFont(), Interop.cyriRo.LNFont)
                        Case Else
                            reader.Skip()
                    End Select


                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

        legend.SetProperties(arrange, vertAlign, horizAlign, x, y, _
                            font, isShown)

    End Sub

    ''' <summary>
    ''' Adds one legend item from a LegendItem element's attributes and optional Font child.
    ''' Attributes the element omits keep the defaults set here.
    ''' </summary>
    Private Sub ImportLegendItem(ByVal legend As Internal.Legend.ILNLegend)
        Dim reader As XmlReader = Me.m_reader
        Dim attributeName As String
        Dim READ As Boolean = True
        Dim arrows As ArrowStyle
        Dim colour As Integer
        Dim dashStyle As DotStyle
        Dim font As Interop.cyriRo.LNFont = Nothing
        ' Default shading colour when the item gives none; it is an Int64 because the attribute is
        ' read with ToInt64.
        Dim iconShadingColour As Int64 = CLng("&HFF000000")
        Dim imageName As String = ""
        Dim label As String = ""
        Dim lineWidth As Integer
        Dim parentDepth As Integer
        Dim type As LegendItemType

        parentDepth = reader.Depth
        Do While (reader.MoveToNextAttribute())
            attributeName = reader.Name
            reader.ReadAttributeValue()

            Select Case attributeName
                Case "IconShadingColour"
                    iconShadingColour = XmlConvert.ToInt64(reader.Value)

                Case "Arrows"
                    arrows = XmlChartConvert.ToArrowStyle(reader.Value)

                Case "Colour"
                    colour = XmlConvert.ToInt32(reader.Value)

                Case "DashStyle"
                    dashStyle = XmlChartConvert.ToDotStyle(reader.Value)

                Case "ImageName"
                    imageName = reader.Value

                Case "Label"
                    label = reader.Value

                Case "LineWidth"
                    lineWidth = XmlConvert.ToInt32(reader.Value)

                Case "Type"
                    type = XmlChartConvert.ToLegendItemType(reader.Value)
            End Select
        Loop

        Do While (READ AndAlso reader.Read())
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name
                        Case "Font"
                            font = CType(ImportFont(), Interop.cyriRo.LNFont)
                        Case Else
                            reader.Skip()
                    End Select
                Case Else
                    READ = (reader.Depth > parentDepth)

            End Select
        Loop

        ' Clear legend does not clear the hidden items.
        ' 5.2 changed the item type from separator to hidden item... Because
        ' users get confused and wonder why their line has disappeared from
        ' the legend when in fact it is just not shown.
        If type <> LegendItemType.lcType_Separator Then
            legend.AddItem(type, imageName, label, font, lineWidth, _
                                    dashStyle, colour, arrows, iconShadingColour)
        End If
    End Sub
#End Region

#Region "Helpers"

    ''' <summary>
    ''' Two keys are equal when they share the same DatabaseObject instance, have the same number of
    ''' parts and match part by part in order. The loop stops at the first differing part; for
    ''' example, [A, B] against [A, C] counts 1 match out of 2 and returns False.
    ''' </summary>
    Private Function DatabaseKeysEqual(ByVal databaseKey1 As LNDatabaseKey, ByVal databaseKey2 As LNDatabaseKey) As Boolean
        Dim matchCount As Integer = 0
        Dim partIndex As Integer

        With databaseKey1
            If (.DatabaseObject Is databaseKey2.DatabaseObject) Then
                If (databaseKey1.Count = databaseKey2.Count) Then

                    partIndex = 0
                    Do While (partIndex < databaseKey2.Count AndAlso .Item(partIndex) = databaseKey2.Item(partIndex))
                        matchCount += 1
                        partIndex += 1
                    Loop
                End If
            End If
        End With

        Return (matchCount = databaseKey1.Count)
    End Function

    ''' <summary>
    ''' Resolves keys queued by ImportDatabaseKey. For an entity, ChangeEntityKeys receives the
    ''' Identity of the entity that already holds the key, and the resulting entity becomes
    ''' m_chartItem. For a link, its siblings are searched for the first one holding an equal key;
    ''' the current link is merged with it and that sibling becomes m_chartItem. The queue and flag
    ''' are cleared afterwards.
    ''' </summary>
    Private Sub MergeDatabaseKeys()
        Dim index As Integer
        Dim databaseKey As LNDatabaseKey
        Dim entity As LNEntity
        Dim link As LNLink
        Dim chartItem As LNLink
        Dim iterator As LNLinkIterator
        Dim merged As Boolean
        Dim keyIndex As Integer

        For index = 0 To m_databaseKeys.Count - 1 Step 1
            databaseKey = DirectCast(m_databaseKeys(index), LNDatabaseKey)

            If ((CInt(Me.m_chartItem.ItemType) And 3) = 3) Then
                entity = DirectCast(Me.m_chartItem, LNEntity)

                Me.m_chartItem = Me.m_chart.ChangeEntityKeys(entity, m_chart.FindEntityByKey(databaseKey).Identity, databaseKey).ResultingEntity

            ElseIf ((CInt(Me.m_chartItem.ItemType) And 4) = 4) Then
                link = DirectCast(Me.m_chartItem, LNLink)
                iterator = link.SiblingLinks
                merged = False
                iterator.MoveFirst()

                ' The search stops at the first sibling holding a matching key, so each queued key
                ' causes at most one merge.
                Do While (Not (iterator.AtLast) AndAlso (Not merged))

                    chartItem = iterator.Current
                    keyIndex = 0

                    With chartItem
                        Do While ((keyIndex < .DatabaseKeyCount) AndAlso (Not merged))

                            If (Me.DatabaseKeysEqual(.DatabaseKey(keyIndex), databaseKey)) Then
                                link.Merge(chartItem)
                                Me.m_chartItem = chartItem
                                merged = True

                            End If

                            keyIndex += 1

                        Loop
                    End With

                    iterator.MoveNext()

                Loop

            End If
        Next index

        ' Cleared so that keys queued for this item are not applied to the next.
        Me.m_databaseKeys.Clear()
        Me.m_mergeKeysEnabled = False
    End Sub

    ''' <summary>
    ''' Merges the entity just created into the one that ImportEntity recorded. The surviving entity
    ''' is kept as m_chartItem, and its LabelIsIdentity is recomputed from whether its label equals
    ''' its identity. Nothing is merged when both refer to the same item. m_mergeEnabled is reset in
    ''' Finally, so even a failed merge affects only one entity.
    ''' </summary>
    Private Sub MergeEntities()
        Dim itemToKeep As LNEntity
        Dim itemToDelete As LNEntity

        Try
            itemToKeep = CType(Me.m_chart.FindChartItemById(Me.m_mergeId), LNEntity)
            itemToDelete = DirectCast(Me.m_chartItem, LNEntity)

            If Not (itemToKeep Is itemToDelete) Then

                itemToKeep.MergeEntity(itemToDelete)

                ' Rename the Entity as it will not automatically have been renamed since the
                ' identities are not equal.
                With itemToKeep
                    ' True only when Identity and Label are the same string after the merge.
                    .LabelIsIdentity = String.Equals(.Identity, .Label)
                End With

                Me.m_chartItem = itemToKeep

            End If

        Finally
            ' Reset whatever happened above, so the next entity starts without a pending merge.
            Me.m_mergeEnabled = False

        End Try

    End Sub

#End Region

End Class
