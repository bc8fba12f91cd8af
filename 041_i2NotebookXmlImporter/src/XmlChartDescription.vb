''' <summary>
''' Defines the XML tag names of a chart description as compile-time String constants, grouped by
''' the chart object they belong to. Each group usually gives a collection tag, an item tag, and
''' then the tags of that item's fields. The module is Friend and VB promotes module members to the
''' enclosing namespace, so any code in the same assembly can use these names without qualifying
''' them. The module holds no state and has no methods, so no call order applies. Many constants
''' share one string, such as "Type", "Value", "Name" or "X", so a tag text alone does not tell
''' which object it belongs to; the enclosing element has to decide.
''' </summary>
Module XmlChartDescription

#Region "Tag Constants"
    'Main
    Friend Const XML_ID As String = "Id"

    ''' <summary>
    ''' The value of XML_CASERUNNER does not follow from its constant name. When tracing where this
    ''' tag is produced or matched, search for the string value as well as the constant name. XML
    ''' names are case-sensitive, so the exact casing of every value in this module has to match the
    ''' documents exactly.
    ''' </summary>
    Friend Const XML_CASERUNNER As String = "i2Data"

    'References
    Friend Const XML_ATTRIBUTECLASSREF As String = "AttributeClassReference"
    ''' <summary>
    ''' Each reference tag is its target's tag with "Reference" appended. For example,
    ''' XML_CONNECTIONREF is "ConnectionReference" while XML_CONNECTION is "Connection", and
    ''' XML_THEMEREF is "ThemeReference" while XML_THEME is "Theme". A reference element therefore
    ''' never matches the element it points to in a plain name comparison.
    ''' </summary>
    Friend Const XML_CONNECTIONREF As String = "ConnectionReference"
    Friend Const XML_DATETIMEFORMATREF As String = "DateTimeFormatReference"
    Friend Const XML_DBOBJECTPROXYREF As String = "DatabaseObjectProxyReference"
    Friend Const XML_DBPROPERTYTYPEREF As String = "DatabasePropertyTypeReference"
    Friend Const XML_DBPROXYREF As String = "DatabaseProxyReference"
    ''' <summary>
    ''' End1Reference and End2Reference have no matching "End1" or "End2" item tag in this module.
    ''' The Link group instead uses "End1Id" and "End2Id", and the only End item tag is "End".
    ''' </summary>
    Friend Const XML_END1REF As String = "End1Reference"
    Friend Const XML_END2REF As String = "End2Reference"
    Friend Const XML_ENTITYTYPEREF As String = "EntityTypeReference"
    Friend Const XML_LINKTYPEREF As String = "LinkTypeReference"
    Friend Const XML_GRADEONEREF As String = "GradeOneReference"
    Friend Const XML_GRADETWOREF As String = "GradeTwoReference"
    Friend Const XML_GRADETHREEREF As String = "GradeThreeReference"
    ''' <summary>
    ''' The tag "PreferredTypeReference" pairs with XML_DBOBJECTPROXY_PREFERREDTYPE, whose value is
    ''' "PreferredType". It does not pair with any entity or link type tag.
    ''' </summary>
    Friend Const XML_PREFERREDTYPEREF As String = "PreferredTypeReference"
    Friend Const XML_STRENGTHREF As String = "StrengthReference"
    Friend Const XML_THEMEREF As String = "ThemeReference"

    'Chart class          
    Friend Const XML_CHART As String = "Chart"

    'Chart             
    Friend Const XML_CHART_BACKCOLOUR As String = "BackColour"
    ''' <summary>
    ''' Several chart-level tags reuse names found inside style groups. For example,
    ''' XML_CHART_BACKCOLOUR is "BackColour", which is the same string as XML_BOXSTYLE_BACKCOLOUR,
    ''' XML_FONT_BACKCOLOUR and XML_TIMEBAR_BACKCOLOUR. Only the parent "Chart" element tells these
    ''' apart.
    ''' </summary>
    Friend Const XML_CHART_BLANKLINKLABELS As String = "BlankLinkLabels"
    Friend Const XML_CHART_COVERSHEETSHOWONOPEN As String = "CoverSheetShowOnOpen"
    Friend Const XML_CHART_DEFAULTTICKRATE As String = "DefaultTickRate"
    Friend Const XML_CHART_DEFAULTDATE As String = "DefaultDate"
    Friend Const XML_CHART_DEFAULTDATETIMEFORNEWCHART As String = "DefaultDateTimeForNewChart"
    Friend Const XML_CHART_DEFAULTLINKSPACING As String = "DefaultLinkSpacing"
    Friend Const XML_CHART_GRIDHEIGHTSIZE As String = "GridHeightSize"
    ''' <summary>
    ''' Three constants in this group hold longer text than their names suggest.
    ''' XML_CHART_GRIDVISIBLE holds "GridVisibleOnAllViews", XML_CHART_SHOWALL holds "ShowAllFlag",
    ''' and XML_CHART_USEWIRINGFORTHEMEICON holds "UseWiringHeightForThemeIcon". Keep the values
    ''' exactly as written when editing, whatever the constant names say.
    ''' </summary>
    Friend Const XML_CHART_GRIDVISIBLE As String = "GridVisibleOnAllViews"
    Friend Const XML_CHART_GRIDWIDTHSIZE As String = "GridWidthSize"
    Friend Const XML_CHART_HIDEMATCHINGTIMEZONEFORMAT As String = "HideMatchingTimeZoneFormat"
    Friend Const XML_CHART_IDREFLINKING As String = "IdReferenceLinking"
    Friend Const XML_CHART_LABELRULE As String = "LabelRule"
    Friend Const XML_CHART_LABELSUMNUMERICLINKS As String = "LabelSumNumericLinks"
    Friend Const XML_CHART_RIGOROUS As String = "Rigorous"
    Friend Const XML_CHART_SHOWALL As String = "ShowAllFlag"
    Friend Const XML_CHART_SHOWPAGES As String = "ShowPages"
    Friend Const XML_CHART_SNAPTOGRID As String = "SnapToGrid"
    Friend Const XML_CHART_TIMEBARVISIBILE As String = "TimeBarVisible"
    Friend Const XML_CHART_USEDEFAULTLINKSPACING As String = "UseDefaultLinkSpacing"
    Friend Const XML_CHART_USELOCALTIMEZONE As String = "UseLocalTimeZone"
    Friend Const XML_CHART_USEWIRINGFORTHEMEICON As String = "UseWiringHeightForThemeIcon"
    ''' <summary>
    ''' The four wiring tags sit side by side in alphabetical order. The values, not the constant
    ''' names, are what a document contains, so renaming a constant is harmless, but changing a
    ''' value changes the tag.
    ''' </summary>
    Friend Const XML_CHART_WIRINGDISTANCEFAR As String = "WiringDistanceFar"
    Friend Const XML_CHART_WIRINGDISTANCENEAR As String = "WiringDistanceNear"
    Friend Const XML_CHART_WIRINGHEIGHT As String = "WiringHeight"
    Friend Const XML_CHART_WIRINGSPACING As String = "WiringSpacing"

    'AttributeCollection class
    Friend Const XML_ATTRIBUTECOLLECTION As String = "AttributeCollection"

    'Attribute class
    Friend Const XML_ATTRIBUTE As String = "Attribute"

    ' Attribute
    Friend Const XML_ATTRIBUTE_CLASSNAME As String = "AttributeClass"
    ''' <summary>
    ''' XML_ATTRIBUTE_CLASSNAME, on the line above, holds "AttributeClass". That is the same string
    ''' as XML_ATTRIBUTECLASS, the item tag of the attribute class collection. A comparison against
    ''' either constant matches both kinds of element, so the parent collection is what tells them
    ''' apart.
    ''' </summary>
    Friend Const XML_ATTRIBUTE_VALUE As String = "Value"

    'AttributeClassCollection class
    Friend Const XML_ATTRIBUTECLASSCOLLECTION As String = "AttributeClassCollection"

    'XML_ATTRIBUTECLASS class
    Friend Const XML_ATTRIBUTECLASS As String = "AttributeClass"

    ' XML_ATTRIBUTECLASS             
    Friend Const XML_ATTRIBUTECLASS_DECIMALPLACES As String = "DecimalPlaces"
    Friend Const XML_ATTRIBUTECLASS_ICONFILE As String = "IconFile"
    Friend Const XML_ATTRIBUTECLASS_ISUSER As String = "IsUser"
    Friend Const XML_ATTRIBUTECLASS_MERGEBEHAVIOUR As String = "MergeBehaviour"
    Friend Const XML_ATTRIBUTECLASS_NAME As String = "Name"
    Friend Const XML_ATTRIBUTECLASS_PASTEBEHAVIOUR As String = "PasteBehaviour"
    Friend Const XML_ATTRIBUTECLASS_PREFIX As String = "Prefix"
    Friend Const XML_ATTRIBUTECLASS_SEMANTICTYPEGUID As String = "SemanticTypeGuid"
    Friend Const XML_ATTRIBUTECLASS_SHOWCLASSNAME As String = "ShowClassName"
    Friend Const XML_ATTRIBUTECLASS_SHOWDATE As String = "ShowDate"
    Friend Const XML_ATTRIBUTECLASS_SHOWIFSET As String = "ShowIfSet"
    Friend Const XML_ATTRIBUTECLASS_SHOWPREFIX As String = "ShowPrefix"
    Friend Const XML_ATTRIBUTECLASS_SHOWSECONDS As String = "ShowSeconds"
    Friend Const XML_ATTRIBUTECLASS_SHOWSUFFIX As String = "ShowSuffix"
    Friend Const XML_ATTRIBUTECLASS_SHOWSYMBOL As String = "ShowSymbol"
    Friend Const XML_ATTRIBUTECLASS_SHOWTIME As String = "ShowTime"
    Friend Const XML_ATTRIBUTECLASS_SHOWVALUE As String = "ShowValue"
    Friend Const XML_ATTRIBUTECLASS_SUFFIX As String = "Suffix"
    ''' <summary>
    ''' "Type" is the field tag here and also in BoxStyle, CircleStyle, EventStyle, IconStyle,
    ''' LinkStyle, OleItemStyle, TextBlockStyle, ThemeStyle, LegendItem, SubItem, Field and
    ''' CustomProperty. A match on this text is only meaningful inside an AttributeClass element.
    ''' </summary>
    Friend Const XML_ATTRIBUTECLASS_TYPE As String = "Type"
    Friend Const XML_ATTRIBUTECLASS_USERCANADD As String = "UserCanAdd"
    Friend Const XML_ATTRIBUTECLASS_USERCANREMOVE As String = "UserCanRemove"
    Friend Const XML_ATTRIBUTECLASS_VISIBLE As String = "Visible"

    'AttributeClassEntryCollection class
    Friend Const XML_ATTRIBUTECLASSENTRYCOLLECTION As String = "AttributeClassEntryCollection"

    'As above... This is a bug fix because the Entries is a collection of ClassNames and Values
    Friend Const XML_ATTRIBUTEENTRYCOLLECTION As String = "AttributeEntryCollection"

    'XML_ATTRIBUTECLASSENTRY class
    Friend Const XML_ATTRIBUTECLASSENTRY As String = "AttributeClassEntry"

    ' AttributeClassEntry
    Friend Const XML_ATTRIBUTECLASSENTRY_NAME As String = "AttributeClass"
    ''' <summary>
    ''' Entry fields use the same strings as attribute fields: "AttributeClass" and "Value". Only
    ''' the collection tags differ. These are "AttributeCollection", "AttributeClassEntryCollection"
    ''' and XML_ATTRIBUTEENTRYCOLLECTION's "AttributeEntryCollection", which are three distinct
    ''' strings.
    ''' </summary>
    Friend Const XML_ATTRIBUTECLASSENTRY_VALUE As String = "Value"

    'Box class
    Friend Const XML_BOX As String = "Box"

    ' Box
    Friend Const XML_BOX_DEPTH As String = "Depth"
    ''' <summary>
    ''' Height, Width, TextX and TextY also appear in the OLE group. TextX and TextY also appear for
    ''' Icon and Theme. Each set is distinguished only by its enclosing "Box", "OleItem", "Icon" or
    ''' "Theme" element.
    ''' </summary>
    Friend Const XML_BOX_HEIGHT As String = "Height"
    Friend Const XML_BOX_TEXTX As String = "TextX"
    Friend Const XML_BOX_TEXTY As String = "TextY"
    Friend Const XML_BOX_WIDTH As String = "Width"


    'BoxStyle class
    Friend Const XML_BOXSTYLE As String = "BoxStyle"
    ''' <summary>
    ''' BoxStyle has no separate field heading. Its field tags "BackColour", "Filled", "LineWidth",
    ''' "Strength" and "Type" are the same strings used by CircleStyle. EventStyle and
    ''' TextBlockStyle also share them.
    ''' </summary>
    Friend Const XML_BOXSTYLE_BACKCOLOUR As String = "BackColour"
    Friend Const XML_BOXSTYLE_FILLED As String = "Filled"
    Friend Const XML_BOXSTYLE_LINEWIDTH As String = "LineWidth"
    Friend Const XML_BOXSTYLE_STRENGTH As String = "Strength"
    Friend Const XML_BOXSTYLE_TYPE As String = "Type"

    'CardCollection class
    Friend Const XML_CARDCOLLECTION As String = "CardCollection"

    'Card class
    Friend Const XML_CARD As String = "Card"

    ' card
    Friend Const XML_CARD_DATESET As String = "DateSet"
    ''' <summary>
    ''' Card and ChartItem use identical tag text for DateSet, DateTime, DateTimeDescription, the
    ''' three grade indexes, SourceReference, SourceType and TimeSet. Each pair of constants, such
    ''' as XML_CARD_SOURCEREF and XML_CHARTITEM_SOURCEREFERENCE, resolves to the same string despite
    ''' the different constant names.
    ''' </summary>
    Friend Const XML_CARD_DATETIME As String = "DateTime"
    Friend Const XML_CARD_DATETIMEDESC As String = "DateTimeDescription"
    Friend Const XML_CARD_GRADEONEINDEX As String = "GradeOneIndex"
    Friend Const XML_CARD_GRADETWOINDEX As String = "GradeTwoIndex"
    Friend Const XML_CARD_GRADETHREEINDEX As String = "GradeThreeIndex"
    Friend Const XML_CARD_SOURCEREF As String = "SourceReference"
    Friend Const XML_CARD_SOURCETYPE As String = "SourceType"
    ''' <summary>
    ''' XML_CARD_SUMMARY and XML_SUMMARY both hold "Summary", and XML_CARD_TEXT shares "Text" with
    ''' XML_STRING_TEXT. Card fields can therefore be matched only after a "Card" element has been
    ''' entered.
    ''' </summary>
    Friend Const XML_CARD_SUMMARY As String = "Summary"
    Friend Const XML_CARD_TEXT As String = "Text"
    Friend Const XML_CARD_TIMESET As String = "TimeSet"

    'ChartItemCollection class
    Friend Const XML_CHARTITEMCOLLECTION As String = "ChartItemCollection"

    'ChartITem class
    Friend Const XML_CHARTITEM As String = "ChartItem"

    ' ChartITem
    Friend Const XML_CHARTITEM_DATESET As String = "DateSet"
    Friend Const XML_CHARTITEM_DATETIME As String = "DateTime"
    Friend Const XML_CHARTITEM_DATETIMEDESC As String = "DateTimeDescription"
    Friend Const XML_CHARTITEM_DESCRIPTION As String = "Description"
    Friend Const XML_CHARTITEM_GRADEONEINDEX As String = "GradeOneIndex"
    Friend Const XML_CHARTITEM_GRADETWOINDEX As String = "GradeTwoIndex"
    Friend Const XML_CHARTITEM_GRADETHREEINDEX As String = "GradeThreeIndex"
    ''' <summary>
    ''' XML_CHARTITEM_LABEL is "Label", the same string as the item tag XML_LABEL and as
    ''' XML_LEGENDITEM_LABEL. A "Label" element is a ChartItem field, a label item or a legend field
    ''' depending on where it sits.
    ''' </summary>
    Friend Const XML_CHARTITEM_LABEL As String = "Label"
    Friend Const XML_CHARTITEM_ORDERED As String = "Ordered"
    Friend Const XML_CHARTITEM_SELECTED As String = "Selected"
    Friend Const XML_CHARTITEM_SHOWN As String = "Shown"
    Friend Const XML_CHARTITEM_SOURCEREFERENCE As String = "SourceReference"
    Friend Const XML_CHARTITEM_SOURCETYPE As String = "SourceType"
    Friend Const XML_CHARTITEM_TIMESET As String = "TimeSet"
    Friend Const XML_CHARTITEM_XPOSITION As String = "XPosition"

    'CIStyle class
    Friend Const XML_CISTYLE As String = "CIStyle"

    ' CIStyle
    Friend Const XML_CISTYLE_BACKGROUND As String = "Background"
    ''' <summary>
    ''' XML_CISTYLE_DATETIMEFORMAT holds "DateTimeFormat", the same text as the item tag
    ''' XML_DATETIMEFORMAT. The distinct tag for pointing at a format is XML_DATETIMEFORMATREF,
    ''' "DateTimeFormatReference".
    ''' </summary>
    Friend Const XML_CISTYLE_DATETIMEFORMAT As String = "DateTimeFormat"
    Friend Const XML_CISTYLE_SHOWDATETIMEDESC As String = "ShowDateTimeDescription"
    Friend Const XML_CISTYLE_SUBTEXTWIDTH As String = "SubTextWidth"
    Friend Const XML_CISTYLE_USESUBTEXTWIDTH As String = "UseSubTextWidth"

    'Circle class
    Friend Const XML_CIRCLE As String = "Circle"

    'CircleStyle class
    Friend Const XML_CIRCLESTYLE As String = "CircleStyle"
    ''' <summary>
    ''' The value "Autosize" has a lowercase "s". The EventStyle and TextBlockStyle size tags are
    ''' "AutoSizeOption" instead. Because XML names are case-sensitive, writing "AutoSize" here
    ''' would not match this tag.
    ''' </summary>
    Friend Const XML_CIRCLESTYLE_AUTOSIZE As String = "Autosize"
    Friend Const XML_CIRCLESTYLE_BACKCOLOUR As String = "BackColour"
    Friend Const XML_CIRCLESTYLE_DIAMETER As String = "Diameter"
    Friend Const XML_CIRCLESTYLE_FILLED As String = "Filled"
    Friend Const XML_CIRCLESTYLE_LINEWIDTH As String = "LineWidth"
    Friend Const XML_CIRCLESTYLE_STRENGTH As String = "Strength"
    Friend Const XML_CIRCLESTYLE_TYPE As String = "Type"

    'ConnectionCollection class
    Friend Const XML_CONNECTIONCOLLECTION As String = "ConnectionCollection"

    'XML_CONNECTIONCONNECTION class
    Friend Const XML_CONNECTION As String = "Connection"


    'ConnectionStyle class
    Friend Const XML_CONNECTIONSTYLE As String = "ConnectionStyle"
    Friend Const XML_CONNECTIONSTYLE_FANOUT As String = "FanOut"
    ''' <summary>
    ''' XML_CONNECTIONSTYLE_MLSTYLE holds "Multiplicity", but XML_LINKSTYLE_MLSTYLE holds "MlStyle".
    ''' The constant names line up, but the tag text does not. "FanOut" is shared by both groups.
    ''' </summary>
    Friend Const XML_CONNECTIONSTYLE_MLSTYLE As String = "Multiplicity"
    Friend Const XML_CONNECTIONSTYLE_THEMEWIRING As String = "ThemeWiring"

    'CornerCollection class
    Friend Const XML_CORNERCOLLECTION As String = "CornerCollection"

    'Corner class
    Friend Const XML_CORNER As String = "Corner"

    ' Corner
    Friend Const XML_CORNER_X As String = "X"
    ''' <summary>
    ''' "X", "Y" and "Z" are used by Corner and by End, and LegendDefinition reuses "X" and "Y". The
    ''' coordinate tags carry no owner in their text.
    ''' </summary>
    Friend Const XML_CORNER_Y As String = "Y"
    Friend Const XML_CORNER_Z As String = "Z"

    'DateTimeFormatCollection class
    Friend Const XML_DATETIMEFORMATCOLLECTION As String = "DateTimeFormatCollection"

    'DateTimeFormat class
    Friend Const XML_DATETIMEFORMAT As String = "DateTimeFormat"

    ' DateTimeFormat
    Friend Const XML_DATETIMEFORMAT_FORMAT As String = "Format"
    Friend Const XML_DATETIMEFORMAT_NAME As String = "Name"

    'DBEntityCollection class
    Friend Const XML_DBENTITYCOLLECTION As String = "EntityObjects"

    'DBLinkCollection class
    Friend Const XML_DBLINKCOLLECTION As String = "LinkObjects"

    'DBKeyCollection class
    Friend Const XML_DBKEYCOLLECTION As String = "DatabaseKeyCollection"

    'DBKey class
    Friend Const XML_DBKEY As String = "DatabaseKey"

    ' DBKey
    Friend Const XML_DBKEY_PROXYCLASSID As String = "DatabaseProxyClassID"
    ''' <summary>
    ''' The DatabaseKey field tags begin with "DatabaseProxy" or "DatabaseObject". The value of
    ''' XML_DBKEY_PROXYOBJECTNAME is "DatabaseObject", not a name ending in "Name".
    ''' </summary>
    Friend Const XML_DBKEY_PROXYINSTANCENAME As String = "DatabaseProxyInstanceName"
    Friend Const XML_DBKEY_PROXYOBJECTNAME As String = "DatabaseObject"

    'DBProxyCollection class
    Friend Const XML_DBPROXYCOLLECTION As String = "DatabaseProxyCollection"

    'DBObjectProxy class
    Friend Const XML_DBOBJECTPROXY As String = "DatabaseObjectProxy"

    ' DBObjectProxy
    Friend Const XML_DBOBJECTPROXY_NAME As String = "Name"
    ''' <summary>
    ''' "Name" and "SemanticTypeGuid" recur across many groups. "ParentProxy" and "PreferredType"
    ''' appear only here.
    ''' </summary>
    Friend Const XML_DBOBJECTPROXY_PARENTPROXY As String = "ParentProxy"
    Friend Const XML_DBOBJECTPROXY_PREFERREDTYPE As String = "PreferredType"
    Friend Const XML_DBOBJECTPROXY_SEMANTICTYPEGUID As String = "SemanticTypeGuid"

    'DBProxy class
    Friend Const XML_DBPROXY As String = "DatabaseProxy"

    ' DBProxy
    Friend Const XML_DBPROXY_CLASSID As String = "ClassID"
    Friend Const XML_DBPROXY_CLASSNAME As String = "ClassName"
    Friend Const XML_DBPROXY_CONNECTSTRING As String = "ConnectString"
    Friend Const XML_DBPROXY_DISPLAYNAME As String = "DisplayName"
    Friend Const XML_DBPROXY_INSTANCENAME As String = "InstanceName"
    ''' <summary>
    ''' XML_DBPROXY_MULTIPLELKEYSENABLED holds "MultipleKeysEnabled". Use the constant name as
    ''' written when referencing it.
    ''' </summary>
    Friend Const XML_DBPROXY_MULTIPLELKEYSENABLED As String = "MultipleKeysEnabled"

    'DBPropertyTypeCollection class
    Friend Const XML_DBPROPERTYTYPECOLLECTION As String = "DatabasePropertyTypeCollection"

    'DBPropertyType class
    Friend Const XML_DBPROPERTYTYPE As String = "DatabasePropertyType"

    ' DBPropertyType
    Friend Const XML_DBPROPERTYTYPE_DATAFORMGUID As String = "DataFormGuid"
    Friend Const XML_DBPROPERTYTYPE_DATATYPE As String = "DataType"
    Friend Const XML_DBPROPERTYTYPE_NAME As String = "Name"
    Friend Const XML_DBPROPERTYTYPE_SEMANTICTYPEGUID As String = "SemanticTypeGuid"

    'DBPropertyCollection class
    Friend Const XML_DBPROPERTYCOLLECTION As String = "DatabasePropertyCollection"

    'DBProperty class
    Friend Const XML_DBPROPERTY As String = "DatabaseProperty"

    ' DBProperty
    Friend Const XML_DBPROPERTY_TYPE As String = "DatabasePropertyType"
    ''' <summary>
    ''' XML_DBPROPERTY_TYPE holds "DatabasePropertyType", the same string as the item tag
    ''' XML_DBPROPERTYTYPE. Inside a "DatabaseProperty" element it names a field, while inside
    ''' "DatabasePropertyTypeCollection" it names an item.
    ''' </summary>
    Friend Const XML_DBPROPERTY_VALUE As String = "Value"
    Friend Const XML_DBPROPERTY_VISIBLE As String = "Visible"

    'CurrentStyleCollection class
    Friend Const XML_CURRENTSTYLECOLLECTION As String = "CurrentStyleCollection"

    ' CurrentStyleCollection
    Friend Const XML_CURRENTSTYLE_BOX As String = "CurrentBoxStyle"
    ''' <summary>
    ''' Each of the nine values here is "Current" followed by a style item tag defined in this
    ''' module. For example, "CurrentOleItemStyle" pairs with XML_OLESTYLE "OleItemStyle", not with
    ''' "OleStyle".
    ''' </summary>
    Friend Const XML_CURRENTSTYLE_CIRCLE As String = "CurrentCircleStyle"
    Friend Const XML_CURRENTSTYLE_EVENT As String = "CurrentEventStyle"
    Friend Const XML_CURRENTSTYLE_ICON As String = "CurrentIconStyle"
    Friend Const XML_CURRENTSTYLE_LABEL As String = "CurrentLabelStyle"
    Friend Const XML_CURRENTSTYLE_LINK As String = "CurrentLinkStyle"
    Friend Const XML_CURRENTSTYLE_OLE As String = "CurrentOleItemStyle"
    Friend Const XML_CURRENTSTYLE_TEXTBLOCK As String = "CurrentTextBlockStyle"
    Friend Const XML_CURRENTSTYLE_THEME As String = "CurrentThemeStyle"

    'End class
    Friend Const XML_END As String = "End"

    ' End
    Friend Const XML_END_X As String = "X"
    Friend Const XML_END_Y As String = "Y"
    Friend Const XML_END_Z As String = "Z"

    'EntityCollection class
    Friend Const XML_ENTITYCOLLECTION As String = "EntityCollection"

    'Entity class
    Friend Const XML_ENTITY As String = "Entity"

    'Entity
    Friend Const XML_ENTITY_ENTITYID As String = "EntityId"
    ''' <summary>
    ''' "EntityId" and "Identity" are distinct strings. XML_ENTITYTYPEENTRY_ENTITY reuses the item
    ''' tag "Entity", so an entity element may appear nested inside an entity type entry.
    ''' </summary>
    Friend Const XML_ENTITY_IDENTITY As String = "Identity"
    Friend Const XML_ENTITY_LABELISIDENTITY As String = "LabelIsIdentity"
    Friend Const XML_ENTITY_SEMANTICTYPEGUID As String = "SemanticTypeGuid"

    'EntityTypeCollection class
    Friend Const XML_ENTITYTYPECOLLECTION As String = "EntityTypeCollection"

    'EntityType class
    Friend Const XML_ENTITYTYPE As String = "EntityType"

    ' EntityType
    Friend Const XML_ENTITYTYPE_COLOUR As String = "Colour"
    Friend Const XML_ENTITYTYPE_ICONSHADINGCOLOUR As String = "IconShadingColour"
    Friend Const XML_ENTITYTYPE_ICONFILE As String = "IconFile"
    Friend Const XML_ENTITYTYPE_NAME As String = "Name"
    Friend Const XML_ENTITYTYPE_PREFERREDREP As String = "PreferredRepresentation"
    Friend Const XML_ENTITYTYPE_SEMANTICTYPEGUID As String = "SemanticTypeGuid"

    'event class
    Friend Const XML_EVENT As String = "Event"

    'EventStyle class
    Friend Const XML_EVENTSTYLE As String = "EventStyle"

    ' EventStyle
    Friend Const XML_EVENTSTYLE_ALIGNMENT As String = "Alignment"
    ''' <summary>
    ''' The style tags are listed alphabetically except for XML_EVENTSTYLE_ICONSHADINGCOLOUR.
    ''' "IconShadingColour" is also used by EntityType, IconStyle, LegendItem and ThemeStyle.
    ''' </summary>
    Friend Const XML_EVENTSTYLE_AUTOSIZEOPTION As String = "AutoSizeOption"
    Friend Const XML_EVENTSTYLE_BACKCOLOUR As String = "BackColour"
    Friend Const XML_EVENTSTYLE_ICONSHADINGCOLOUR As String = "IconShadingColour"
    Friend Const XML_EVENTSTYLE_ENLARGEMENT As String = "Enlargement"
    Friend Const XML_EVENTSTYLE_FILLED As String = "Filled"
    Friend Const XML_EVENTSTYLE_HEIGHT As String = "Height"
    Friend Const XML_EVENTSTYLE_LINEWIDTH As String = "LineWidth"
    Friend Const XML_EVENTSTYLE_LINKAREAVISIBLE As String = "LinkAreaVisible"
    Friend Const XML_EVENTSTYLE_STRENGTH As String = "Strength"
    Friend Const XML_EVENTSTYLE_TYPE As String = "Type"
    Friend Const XML_EVENTSTYLE_TYPEICONVISIBLE As String = "TypeIconVisible"
    Friend Const XML_EVENTSTYLE_TYPENAMEVISIBLE As String = "TypeNameVisible"
    Friend Const XML_EVENTSTYLE_WIDTH As String = "Width"

    'Font class
    Friend Const XML_FONT As String = "Font"

    ' Font
    Friend Const XML_FONT_BACKCOLOUR As String = "BackColour"
    ''' <summary>
    ''' XML_FONT_BACKCOLOUR and XML_FONT_FONTCOLOUR are separate tags. "BackColour" here is the same
    ''' text as the style groups' background tag.
    ''' </summary>
    Friend Const XML_FONT_BOLD As String = "Bold"
    Friend Const XML_FONT_CHARSET As String = "CharSet"
    Friend Const XML_FONT_FACENAME As String = "FaceName"
    Friend Const XML_FONT_FONTCOLOUR As String = "FontColour"
    Friend Const XML_FONT_ITALIC As String = "Italic"
    Friend Const XML_FONT_POINTSIZE As String = "PointSize"
    Friend Const XML_FONT_STRIKEOUT As String = "Strikeout"
    Friend Const XML_FONT_UNDERLINE As String = "Underline"

    'Icon class
    Friend Const XML_ICON As String = "Icon"

    ' Icon
    Friend Const XML_ICON_TEXTX As String = "TextX"
    Friend Const XML_ICON_TEXTY As String = "TextY"

    'IconStyle class
    Friend Const XML_ICONSTYLE As String = "IconStyle"

    ' IconStyle
    Friend Const XML_ICONSTYLE_ENLARGEMENT As String = "Enlargement"
    Friend Const XML_ICONSTYLE_ICONSHADINGCOLOUR As String = "IconShadingColour"
    Friend Const XML_ICONSTYLE_TYPE As String = "Type"

    'EntityTypeEntryCollection class
    Friend Const XML_ENTITYTYPEENTRYCOLLECTION As String = "EntityTypeEntryCollection"

    'EntityTypeEntry class
    Friend Const XML_ENTITYTYPEENTRY As String = "EntityTypeEntry"

    ' EntityTypeEntry
    Friend Const XML_ENTITYTYPEENTRY_ENTITY As String = "Entity"

    'JunctionCollection class
    Friend Const XML_JUNCTIONCOLLECTION As String = "JunctionCollection"

    'Junction class
    Friend Const XML_JUNCTION As String = "Junction"

    'JunctionStyle class
    Friend Const XML_JUNCTIONSTYLE As String = "JunctionStyle"

    ' JunctionStyle
    Friend Const XML_JUNCTIONSTYLE_COLOUR As String = "Colour"
    ''' <summary>
    ''' The three "...After" tags stand beside Colour, LineWidth and Strength. Their text is
    ''' distinct, so none of them clash with the plain names.
    ''' </summary>
    Friend Const XML_JUNCTIONSTYLE_LINEWIDTH As String = "LineWidth"
    Friend Const XML_JUNCTIONSTYLE_STRENGTH As String = "Strength"
    Friend Const XML_JUNCTIONSTYLE_THEMECOLOURAFTER As String = "ThemeColourAfter"
    Friend Const XML_JUNCTIONSTYLE_THEMELINEWIDTHAFTER As String = "ThemeLineWidthAfter"
    Friend Const XML_JUNCTIONSTYLE_THEMESTRENGTHAFTER As String = "ThemeStrengthAfter"

    'Key class
    Friend Const XML_KEYPART As String = "Key"

    'Key
    Friend Const XML_KEYPART_ITEM As String = "Item"

    'LabelCollection class
    Friend Const XML_LABELCOLLECTION As String = "LabelCollection"

    'Label class
    Friend Const XML_LABEL As String = "Label"

    ' Label
    Friend Const XML_LABEL_LABELID As String = "LabelId"

    'LabelStyle class
    Friend Const XML_LABELSTYLE As String = "LabelStyle"
    Friend Const XML_LABELSTYLE_ALIGNMENT As String = "Alignment"

    'LegendDefinition class
    Friend Const XML_LEGENDDEFINITION As String = "LegendDefinition"

    ' LegendDefinition
    Friend Const XML_LEGENDDEFINITION_ARRANGE As String = "Arrange"
    ''' <summary>
    ''' "HorizontalAlignment" and "VerticalAlignment" are unique to the legend. "Shown" is shared
    ''' with XML_CHARTITEM_SHOWN.
    ''' </summary>
    Friend Const XML_LEGENDDEFINITION_HALIGN As String = "HorizontalAlignment"
    Friend Const XML_LEGENDDEFINITION_VALIGN As String = "VerticalAlignment"
    Friend Const XML_LEGENDDEFINITION_SHOWN As String = "Shown"
    Friend Const XML_LEGENDDEFINITION_X As String = "X"
    Friend Const XML_LEGENDDEFINITION_Y As String = "Y"

    'LegendItem class
    Friend Const XML_LEGENDITEM As String = "LegendItem"

    ' LegendITem
    Friend Const XML_LEGENDITEM_ICONSHADINGCOLOUR As String = "IconShadingColour"
    Friend Const XML_LEGENDITEM_ARROWS As String = "Arrows"
    Friend Const XML_LEGENDITEM_COLOUR As String = "Colour"
    Friend Const XML_LEGENDITEM_DASHSTYLE As String = "DashStyle"
    Friend Const XML_LEGENDITEM_IMAGENAME As String = "ImageName"
    Friend Const XML_LEGENDITEM_LABEL As String = "Label"
    Friend Const XML_LEGENDITEM_LINEWIDTH As String = "LineWidth"
    Friend Const XML_LEGENDITEM_TYPE As String = "Type"

    'LibraryCatalogue class
    Friend Const XML_LIBRARYCATALOGUE As String = "LibraryCatalogue"

    'LinkCollection class
    Friend Const XML_LINKCOLLECTION As String = "LinkCollection"

    'Link class
    Friend Const XML_LINK As String = "Link"

    'Link
    Friend Const XML_LINK_END1ID As String = "End1Id"
    ''' <summary>
    ''' End1Id and End2Id differ from XML_END1REF and XML_END2REF, which are "End1Reference" and
    ''' "End2Reference". Keep the two pairs separate.
    ''' </summary>
    Friend Const XML_LINK_END2ID As String = "End2Id"
    Friend Const XML_LINK_LABELPOS As String = "LabelPos"
    Friend Const XML_LINK_LABELSEGMENT As String = "LabelSegment"
    Friend Const XML_LINK_OFFSET As String = "Offset"
    Friend Const XML_LINK_SEMANTICTYPEGUID As String = "SemanticTypeGuid"

    'LinkStyle class
    Friend Const XML_LINKSTYLE As String = "LinkStyle"

    ' LinkStyle
    Friend Const XML_LINKSTYLE_ARROWSTYLE As String = "ArrowStyle"
    Friend Const XML_LINKSTYLE_FANOUT As String = "FanOut"
    Friend Const XML_LINKSTYLE_LINEWIDTH As String = "LineWidth"
    Friend Const XML_LINKSTYLE_MLSTYLE As String = "MlStyle"
    Friend Const XML_LINKSTYLE_STRENGTH As String = "Strength"
    Friend Const XML_LINKSTYLE_TYPE As String = "Type"

    'LinkTypeCollection class
    Friend Const XML_LINKTYPECOLLECTION As String = "LinkTypeCollection"

    'LinkType class
    Friend Const XML_LINKTYPE As String = "LinkType"
    Friend Const XML_LINKTYPE_COLOUR As String = "Colour"
    ''' <summary>
    ''' LinkType reuses "Colour", "Name" and "SemanticTypeGuid" from EntityType.
    ''' XML_LINKTYPEENTRY_LINKTYPE reuses the item tag "LinkType" itself.
    ''' </summary>
    Friend Const XML_LINKTYPE_NAME As String = "Name"
    Friend Const XML_LINKTYPE_SEMANTICTYPEGUID As String = "SemanticTypeGuid"

    'LinkTypeEntryCollection class
    Friend Const XML_LINKTYPEENTRYCOLLECTION As String = "LinkTypeEntryCollection"

    'XML_LINKTYPEENTRY class
    Friend Const XML_LINKTYPEENTRY As String = "LinkTypeEntry"

    'LinkTypeEntry class
    Friend Const XML_LINKTYPEENTRY_LINKTYPE As String = "LinkType"

    ' Grade
    Friend Const XML_GRADEONE As String = "GradeOne"
    ''' <summary>
    ''' The grade tags "GradeOne", "GradeTwo" and "GradeThree" differ from the Card and ChartItem
    ''' index tags, such as "GradeOneIndex", and from the reference tags, such as
    ''' "GradeOneReference".
    ''' </summary>
    Friend Const XML_GRADETWO As String = "GradeTwo"
    Friend Const XML_GRADETHREE As String = "GradeThree"

    'OLE class
    Friend Const XML_OLE As String = "OleItem"

    ' OLE
    Friend Const XML_OLE_DATA As String = "Data"
    ''' <summary>
    ''' The OLE item tag is "OleItem" rather than "OLE". Its Height, Width, TextX and TextY reuse
    ''' the Box field text.
    ''' </summary>
    Friend Const XML_OLE_DATALENGTH As String = "DataLength"
    Friend Const XML_OLE_HEIGHT As String = "Height"
    Friend Const XML_OLE_COMPRESSED As String = "IsCompressed"
    Friend Const XML_OLE_LINKED As String = "IsLinked"
    Friend Const XML_OLE_PATH As String = "Path"
    Friend Const XML_OLE_PROGID As String = "ProgID"
    Friend Const XML_OLE_TEXTX As String = "TextX"
    Friend Const XML_OLE_TEXTY As String = "TextY"
    Friend Const XML_OLE_WIDTH As String = "Width"

    'OLEStyle class
    Friend Const XML_OLESTYLE As String = "OleItemStyle"

    ' OLEStyle
    Friend Const XML_OLESTYLE_LINEWIDTH As String = "LineWidth"
    ''' <summary>
    ''' "ShowAsIcon" and "ShowFrame" are unique to the OleItemStyle group. LineWidth, Strength and
    ''' Type repeat the strings of other styles.
    ''' </summary>
    Friend Const XML_OLESTYLE_SHOWASICON As String = "ShowAsIcon"
    Friend Const XML_OLESTYLE_SHOWFRAME As String = "ShowFrame"
    Friend Const XML_OLESTYLE_STRENGTH As String = "Strength"
    Friend Const XML_OLESTYLE_TYPE As String = "Type"

    'PaletteCollection class
    Friend Const XML_PALETTECOLLECTION As String = "PaletteCollection"

    'Palette class
    Friend Const XML_PALETTE As String = "Palette"

    ' Palette
    Friend Const XML_PALETTE_LOCKED As String = "Locked"
    Friend Const XML_PALETTE_NAME As String = "Name"

    'PaletteBarCollection class (for saving the palette bars)
    Friend Const XML_PALETTEBARCOLLECTION As String = "PaletteBarCollection"

    'PaletteBar class
    Friend Const XML_PALETTEBAR As String = "PaletteBar"

    ' PaletteBar
    Friend Const XML_PALETTEBAR_CURRENTPALETTE As String = "CurrentPaletteName"
    ''' <summary>
    ''' XML_PALETTEBAR_CURRENTPALETTE holds "CurrentPaletteName", not "CurrentPalette". "Visible" is
    ''' shared with many groups.
    ''' </summary>
    Friend Const XML_PALETTEBAR_SPLITTERPOSITION As String = "SplitterPosition"
    Friend Const XML_PALETTEBAR_VISIBLE As String = "Visible"

    'ThemeJunctions class
    Friend Const XML_THEMEJUNCTIONS As String = "ThemeJunctions"

    ' ThemeJunctions
    Friend Const XML_THEMEJUNCTIONS_THEMEID As String = "ThemeId"

    'PageSettings class
    Friend Const XML_PAGESETTINGS As String = "PageSettings"

    'PageSettings
    Friend Const XML_PAGESETTINGS_BOTTOMMARGIN As String = "BottomMargin"
    Friend Const XML_PAGESETTINGS_LEFTMARGIN As String = "LeftMargin"
    ''' <summary>
    ''' The four margins use the side name followed by "Margin". PaperSize and PaperSizeString are
    ''' two separate tags, so each must be matched in full.
    ''' </summary>
    Friend Const XML_PAGESETTINGS_ORIENTATION As String = "Orientation"
    Friend Const XML_PAGESETTINGS_PAPERSIZE As String = "PaperSize"
    Friend Const XML_PAGESETTINGS_PAPERSIZESTRING As String = "PaperSizeString"
    Friend Const XML_PAGESETTINGS_REDUCTION As String = "Reduction"
    Friend Const XML_PAGESETTINGS_RIGHTMARGIN As String = "RightMargin"
    Friend Const XML_PAGESETTINGS_TOPMARGIN As String = "TopMargin"
    Friend Const XML_PAGESETTINGS_THEMENAMEWIDTH As String = "ThemeNameWidth"


    'PrintSettings class
    Friend Const XML_PRINTSETTINGS As String = "PrintSettings"

    ' Print Settings
    Friend Const XML_PRINTSETTINGS_BORDER As String = "Border"
    Friend Const XML_PRINTSETTINGS_CENTRECHART As String = "CentreChart"
    ''' <summary>
    ''' XML_PRINTSETTINGS_COLOURTIMEBAR holds "ColourTimeBarBackground", and
    ''' XML_PRINTSETTINGS_PRINTBACKGROUND holds "PrintChartBackground". Both are longer than their
    ''' constant names suggest.
    ''' </summary>
    Friend Const XML_PRINTSETTINGS_COLOURTIMEBAR As String = "ColourTimeBarBackground"
    Friend Const XML_PRINTSETTINGS_HORZPAGES As String = "HorzPages"
    Friend Const XML_PRINTSETTINGS_NUMBERPAGES As String = "NumberPages"
    Friend Const XML_PRINTSETTINGS_OVERLAPPAGES As String = "OverlapPages"
    Friend Const XML_PRINTSETTINGS_PRINTBACKGROUND As String = "PrintChartBackground"
    Friend Const XML_PRINTSETTINGS_PRINTTHEMEPANE As String = "PrintThemePane"
    Friend Const XML_PRINTSETTINGS_PRINTTIMEBAR As String = "PrintTimeBar"
    Friend Const XML_PRINTSETTINGS_VERTPAGES As String = "VertPages"

    'HeaderCollection
    Friend Const XML_PRINTSETTINGS_HEADERCOLLECTION As String = "HeaderCollection"

    'Header
    Friend Const XML_PRINTSETTINGS_HEADER As String = "Header"

    'FooterCollection
    Friend Const XML_PRINTSETTINGS_FOOTERCOLLECTION As String = "FooterCollection"

    'Footer
    Friend Const XML_PRINTSETTINGS_FOOTER As String = "Footer"

    ' Header/Footer
    Friend Const XML_PRINTSETTINGS_POSITION As String = "Position"
    ''' <summary>
    ''' Header and Footer share these three field tags. Only the enclosing "Header" or "Footer"
    ''' element tells which one the fields belong to.
    ''' </summary>
    Friend Const XML_PRINTSETTINGS_PROPERTY As String = "Property"
    Friend Const XML_PRINTSETTINGS_VISIBLE As String = "Visible"

    'SourceHints class
    Friend Const XML_SOURCEHINTS As String = "SourceHints"

    'StrengthCollection class
    Friend Const XML_STRENGTHCOLLECTION As String = "StrengthCollection"

    'Strength class
    Friend Const XML_STRENGTH As String = "Strength"

    ' Strength
    Friend Const XML_STRENGTH_DOTSTYLE As String = "DotStyle"
    Friend Const XML_STRENGTH_NAME As String = "Name"

    ''' <summary>
    ''' XML_STRING holds "String", the same as XML_TYPE_STRING. A "String" tag inside a
    ''' "StringCollection" is an item, while the type constant gives the same text as a type name.
    ''' </summary>
    Friend Const XML_STRINGCOLLECTION As String = "StringCollection"
    Friend Const XML_STRING As String = "String"

    Friend Const XML_STRING_TEXT As String = "Text"

    'SubItemCollection class
    Friend Const XML_SUBITEMCOLLECTION As String = "SubItemCollection"

    'SubItem class
    Friend Const XML_SUBITEM As String = "SubItem"

    ' SubItem
    Friend Const XML_SUBITEM_TYPE As String = "Type"
    Friend Const XML_SUBITEM_VISIBLE As String = "Visible"

    'Summary class
    Friend Const XML_SUMMARY As String = "Summary"

    'FieldCollection class
    Friend Const XML_FIELDCOLLECTION As String = "FieldCollection"

    'Field class
    Friend Const XML_FIELD As String = "Field"

    ' Field
    Friend Const XML_FIELD_TYPE As String = "Type"

    'CustomPropertyCollection class
    Friend Const XML_CUSTOMPROPERTYCOLLECTION As String = "CustomPropertyCollection"

    'CustomProperty class
    Friend Const XML_CUSTOMPROPERTY As String = "CustomProperty"

    'CustomProperty
    Friend Const XML_CUSTOMPROPERTYNAME As String = "Name"
    ''' <summary>
    ''' The CustomProperty constants are named without the usual underscore between owner and field.
    ''' Their values "Name", "Type" and "Value" repeat tags from other groups.
    ''' </summary>
    Friend Const XML_CUSTOMPROPERTYTYPE As String = "Type"
    Friend Const XML_CUSTOMPROPERTYVALUE As String = "Value"

    'Types
    Friend Const XML_TYPE_BOOLEAN As String = "Boolean"
    ''' <summary>
    ''' These six values match the names of VB's own Boolean, Date, Decimal, Double, Integer and
    ''' String types exactly, including case.
    ''' </summary>
    Friend Const XML_TYPE_DATE As String = "Date"
    Friend Const XML_TYPE_DECIMAL As String = "Decimal"
    Friend Const XML_TYPE_DOUBLE As String = "Double"
    Friend Const XML_TYPE_INTEGER As String = "Integer"
    Friend Const XML_TYPE_STRING As String = "String"

    'TextBlock class
    Friend Const XML_TEXTBLOCK As String = "TextBlock"

    'TextBlockStyle class
    Friend Const XML_TEXTBLOCKSTYLE As String = "TextBlockStyle"

    ' TextBlockStyle 
    Friend Const XML_TEXTBLOCKSTYLE_ALIGNMENT As String = "Alignment"
    ''' <summary>
    ''' The TextBlockStyle tags mirror EventStyle's Alignment, AutoSizeOption, BackColour, Filled,
    ''' Height, LineWidth, Strength, Type and Width with identical text.
    ''' </summary>
    Friend Const XML_TEXTBLOCKSTYLE_AUTOSIZEOPTION As String = "AutoSizeOption"
    Friend Const XML_TEXTBLOCKSTYLE_BACKCOLOUR As String = "BackColour"
    Friend Const XML_TEXTBLOCKSTYLE_FILLED As String = "Filled"
    Friend Const XML_TEXTBLOCKSTYLE_HEIGHT As String = "Height"
    Friend Const XML_TEXTBLOCKSTYLE_LINEWIDTH As String = "LineWidth"
    Friend Const XML_TEXTBLOCKSTYLE_STRENGTH As String = "Strength"
    Friend Const XML_TEXTBLOCKSTYLE_TYPE As String = "Type"
    Friend Const XML_TEXTBLOCKSTYLE_WIDTH As String = "Width"

    'theme class
    Friend Const XML_THEME As String = "Theme"

    'theme
    Friend Const XML_THEME_TEXTX As String = "TextX"
    Friend Const XML_THEME_TEXTY As String = "TextY"

    'ThemeStyle class
    Friend Const XML_THEMESTYLE As String = "ThemeStyle"

    ' ThemeStyle
    Friend Const XML_THEMESTYLE_AFTERICONWIRING As String = "AfterThemeIconWiring"
    ''' <summary>
    ''' "LeftHandTerminator" and "RightHandTerminator" are longer than their constant names. Most of
    ''' the other tags in this group are unique to ThemeStyle.
    ''' </summary>
    Friend Const XML_THEMESTYLE_ENLARGEMENT As String = "Enlargement"
    Friend Const XML_THEMESTYLE_GOESTOCHARTEND As String = "GoesToChartEnd"
    Friend Const XML_THEMESTYLE_GOESTOCHARTSTART As String = "GoesToChartStart"
    Friend Const XML_THEMESTYLE_ICONSHADINGCOLOUR As String = "IconShadingColour"
    Friend Const XML_THEMESTYLE_LEFTMOSTWIRING As String = "LeftMostWiring"
    Friend Const XML_THEMESTYLE_LEFTTERMINATOR As String = "LeftHandTerminator"
    Friend Const XML_THEMESTYLE_LINEWIDTH As String = "LineWidth"
    Friend Const XML_THEMESTYLE_RIGHTTERMINATOR As String = "RightHandTerminator"
    Friend Const XML_THEMESTYLE_STRENGTH As String = "Strength"
    Friend Const XML_THEMESTYLE_TYPE As String = "Type"

    'Time bar class
    Friend Const XML_TIMEBAR As String = "TimeBar"

    ' TimeBar   
    Friend Const XML_TIMEBAR_BACKCOLOUR As String = "BackColour"
    ''' <summary>
    ''' "NewViewTimeBarVisible" is a TimeBar tag. It is distinct from XML_CHART_TIMEBARVISIBILE,
    ''' which is "TimeBarVisible".
    ''' </summary>
    Friend Const XML_TIMEBAR_BORDERLINECOLOUR As String = "BorderLineColour"
    Friend Const XML_TIMEBAR_NEWVIEWTIMEBARVISIBLE As String = "NewViewTimeBarVisible"

    ' TimeBarIntervalBand
    Friend Const XML_TIMEBARINTERVALBAND As String = "TimeBarIntervalBandStyle"
    ''' <summary>
    ''' Each band's item tag ends in "Style", for example "TimeBarIntervalBandStyle", even though
    ''' the constant names end in "BAND".
    ''' </summary>
    Friend Const XML_TIMEBARINTERVALBAND_LABELALIGN As String = "IntervalLabelAlignment"
    Friend Const XML_TIMEBARINTERVALBAND_LINECOLOUR As String = "LineColour"
    Friend Const XML_TIMEBARINTERVALBAND_VISIBLE As String = "Visible"

    'TimeBarMarkerBand
    Friend Const XML_TIMEBARMARKERBAND As String = "TimeBarMarkerBandStyle"
    Friend Const XML_TIMEBARMARKERBAND_SYMBOLCOLOUR As String = "MarkerSymbolColour"
    Friend Const XML_TIMEBARMARKERBAND_OVERLAPCOLOUR As String = "OverLappingMarkerSymbolColour"
    Friend Const XML_TIMEBARMARKERBAND_VISIBLE As String = "Visible"

    'TimeBarTickBand
    Friend Const XML_TIMEBARTICKBAND As String = "TimeBarTickBandStyle"
    ''' <summary>
    ''' The two bands' LABELALIGN constants hold different text: "MajorTickLabelAlignment" here and
    ''' "IntervalLabelAlignment" for the interval band. "LineColour" and "Visible" are shared.
    ''' </summary>
    Friend Const XML_TIMEBARTICKBAND_LINECOLOUR As String = "LineColour"
    Friend Const XML_TIMEBARTICKBAND_LABELALIGN As String = "MajorTickLabelAlignment"
    Friend Const XML_TIMEBARTICKBAND_VISIBLE As String = "Visible"

    Friend Const XML_TIMEZONE As String = "TimeZone"

    ''' <summary>
    ''' "Name" and "UniqueID" are the TimeZone fields. "UniqueID" ends in uppercase "ID", unlike
    ''' XML_ID's "Id".
    ''' </summary>
    Friend Const XML_TIMEZONE_NAME As String = "Name"
    Friend Const XML_TIMEZONE_UNIQUEID As String = "UniqueID"

#End Region

End Module
