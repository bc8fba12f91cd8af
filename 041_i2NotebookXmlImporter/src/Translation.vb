' Holds the importer's fixed user-facing text: progress messages for each stage of an import,
' error messages for validation, parsing and file checks, and the captions, menu text and
' file-dialog filters for the import command. Every member is a compile-time String constant, so
' no state is shared and nothing depends on call order. Some messages carry a literal "%S" token
' where a name or detail is meant to be inserted before display. Members are used by name only.
Option Explicit On

Friend Module Translation
    ''' <summary>
    ''' Status text for each section of the XML, in the order of the section names, plus general
    ''' progress lines for the transform, import and scan stages.
    ''' </summary>
    Friend Const DefaultAttributeClassesMsg As String = "Importing Attribute Classes..."
    Friend Const DefaultChartItemsMsg As String = "Importing Chart Items..."
    Friend Const DefaultDefaultStylesMsg As String = "Importing Default Styles..."
    Friend Const DefaultDatabaseProxiesMsg As String = "Importing Database Proxies..."
    Friend Const DefaultDateTimeFormatMsg As String = "Importing Date/Time Formats..."
    Friend Const DefaultEntityTypesMsg As String = "Importing Entity Types..."
    Friend Const DefaultLinkTypesMsg As String = "Importing Link Types..."
    Friend Const DefaultPalettesMsg As String = "Importing Palettes..."

    Friend Const DefaultApplyingTransformsMsg As String = "Applying transforms..."
    Friend Const DefaultImportingXmlMsg As String = "Importing XML to chart..."
    Friend Const DefaultScanningDocumentMsg As String = "Scanning document..."
    ''' <summary>
    ''' "%S" is plain text in VB; this module does nothing to replace it, so it is displayed as is
    ''' unless substituted first.
    ''' </summary>
    Friend Const DefaultValidationReport As String = "Importer errors have been reported to %S"
    ''' <summary>
    ''' Separate wording for standard and enhanced schema failures, matching the two validation
    ''' modes.
    ''' </summary>
    Friend Const DefaultStandardSchema As String = "The file does not conform to standard XML schema."
    Friend Const DefaultEnhancedSchema As String = "The file does not conform to enhanced XML schema."
    Friend Const DefaultNoChart As String = "No current chart."
    Friend Const DefaultNoInputParam As String = "No input parameter specified."
    Friend Const DefaultBadXML As String = "Not well formed XML."
    Friend Const DefaultGeneralError As String = "General import error."
    Friend Const DefaultXMLError As String = "Cannot resolve XmlInput parameter."

  Friend Const DEF_ERROR_IMPORT As String = "Unexpected error occurred while importing."
  ''' <summary>
  ''' In a VB string literal "\n" is two ordinary characters, a backslash and an n, not a line
  ''' break; these strings hold them literally until something converts them.
  ''' </summary>
  Friend Const DEF_ERROR_PARSE As String = "%S\nThe file does not contain well-formed XML.\n%S"
  Friend Const DEF_ERROR_VALIDATE As String = "%S\nThe file does not conform to the XML schema.\n%S"
  Friend Const DEF_FILEDEVICE As String = "%S\nThe filename is a reserved device name.\nPlease choose another filename."
  Friend Const DEF_FILEINVALID As String = "%S\nThe above filename is invalid."
  Friend Const DEF_FINDFILTER As String = "%S\nFile not found.\nPlease verify the correct filename was given."
  Friend Const DEF_FINDIMPORT As String = "Please enter a valid filename."
  Friend Const DEF_IMPORTCAPTION As String = "Import XML"
  Friend Const DEF_IMPORTDIALOG As String = "Select Import File"
  Friend Const DEF_IMPORTFAIL As String = "Import failed."
  ''' <summary>
  ''' The ampersand marks L as the menu access key, and Windows Forms displays it underlined, not as
  ''' a character.
  ''' </summary>
  Friend Const DEF_IMPORTMENU As String = "Import XM&L..."
  Friend Const DEF_TOOLTIP As String = "Import XML"
  Friend Const DEF_IMPORTSTATUS As String = "Import data from an XML file"
  Friend Const DEF_IMPORTSUCCESS As String = "Import completed successfully."
  Friend Const DEF_INVALIDFILE As String = "%S\nThe above filename is invalid."
  Friend Const DEF_LAYOUT As String = "Unable to layout imported items."
  ''' <summary>
  ''' Dialog filter syntax: display text and pattern alternate, separated by "|", and ";" joins
  ''' patterns within one entry, so this gives two choices: .xml or .anx files, and all files.
  ''' </summary>
  Friend Const DEF_XMLFILTER As String = "XML files (*.xml;*.anx)|*.xml;*.anx|All Files (*.*)|*.*"
  Friend Const DEF_XMLINSTALL As String = "Please install MSXML 4.0 or greater."
  Friend Const DEF_XMLVERSION As String = "This component requires a newer version of MSXML."
  Friend Const DEF_XSLDIALOG As String = "Select Style Sheet"
  Friend Const DEF_XSLFILTER As String = "XSL files (*.xsl)|*.xsl|All Files (*.*)|*.*"
End Module
