Module Constants

    ' Registry Info:
    Friend Const VIEWER_REGISTRY_KEY As String = "Software\i2\Chart Reader 7\"
    ''' <summary>
    ''' The same key as VIEWER_REGISTRY_KEY, qualified with the HKEY_LOCAL_MACHINE hive.
    ''' </summary>
    Friend Const VIEWER_REGISTRY_FULLKEY As String = "HKEY_LOCAL_MACHINE\Software\i2\Chart Reader 7\"

    Friend Const VIEWER_MAIN_TOP_SUBKEY As String = "MainTop"
    Friend Const VIEWER_MAIN_LEFT_SUBKEY As String = "MainLeft"
    Friend Const VIEWER_MAIN_HEIGHT_SUBKEY As String = "MainHeight"
    Friend Const VIEWER_MAIN_WIDTH_SUBKEY As String = "MainWidth"
    ''' <summary>
    ''' Read from the machine key. An empty or missing value falls back to ChartReader.chm in a
    ''' default folder.
    ''' </summary>
    Friend Const VIEWER_MAIN_HELP_PATH_SUBKEY As String = "Help File Path"
    ' Save/Print options
    Friend Const FILE_SAVE_VISIBLE As String = "Save"
    ''' <summary>
    ''' Read as Integer. Only 1 shows the item. Any other number hides it.
    ''' </summary>
    Friend Const FILE_PRINT_VISIBLE As String = "Print"
    ' Base Localised Folder, as Help needs to be installed with the ChartReader
    Friend Const BASE_LOCALISED_FOLDER As String = "Base Localised"

    ''' <summary>
    ''' These four values are copied from the machine key into the same key under the current user
    ''' at every start.
    ''' </summary>
    Friend Const VIEWER_CLIPBOARD_PICASBMP As String = "Clipboard: Picture As Bitmap"
    Friend Const VIEWER_CLIPBOARD_PICASMETA As String = "Clipboard: Picture As Metafile"
    Friend Const VIEWER_CLIPBOARD_METASCREEN As String _
            = "Clipboard: Picture As Metafile, Optimise For Screen"
    Friend Const VIEWER_CLIPBOARD_METAPRINTER As String _
            = "Clipboard: Picture As Metafile, Optimise For Selected Printer"

#Region "Help constants"
    ' Help command constants:
    Friend Const HELP_CONTEXT As Short = &H1 'Display topic in ulTopic
    ''' <summary>
    ''' ApplicationInternal declares its own private HELP_CONTEXT and HELP_FINDER with equal values,
    ''' and those shadow these inside that class.
    ''' </summary>
    Friend Const HELP_QUIT As Short = &H2 'Terminate help
    Friend Const HELP_INDEX As Short = &H3 'Display index
    Friend Const HELP_HELPONHELP As Short = &H4 'Display help on using help
    Friend Const HELP_CONTEXTPOPUP As Integer = &H8
    Friend Const HELP_FINDER As Integer = &HB
    Friend Const HELP_KEY As Short = &H101 'Display topic for keyword in offabData
#End Region


    Friend Const APP_TITLE As String = "i2 ChartReader 8"

    ' Used for the creation Err.Raise calls when instantiating the class module
    Friend Const errSource As String = "i2 Chart Reader 8"

    ' Add an offset to this and carry on - but make it the offset to the other errors
    ' thus decoupling the change in base from the values of the Err raises.
    Friend Const errConvertError As Short = &H2711S   ' = 10001 (application error)
    ''' <summary>
    ''' Consecutive codes starting at 10001. Keep them distinct.
    ''' </summary>
    Friend Const errFileDoesNotExist As Short = &H2712S   ' = 10002 (application error)
    Friend Const errFileNotNormal As Short = &H2713S   ' = 10003 (application error)
    Friend Const errFailedToLoad As Short = &H2714S   ' = 10004 (application error)

    'These are used by the COM interop layer 
    'When a COM client wants to create and instance of CApplication, it uses 
    '(CLSID, PROGID and/or IID) 
    Friend Const CLSID_Application As String = "70028BD7-9618-41FB-8D1F-CA62967826BB"
    ''' <summary>
    ''' Must equal the Guid attributes on Application and ApplicationFactory.
    ''' </summary>
    Friend Const CLSID_ApplicationFactory As String = "9F4C74EB-D0C8-4DB7-83DB-F4CF9D029179"
    Friend Const PROGID_Application As String = "ChartReader.Application.7"
End Module
