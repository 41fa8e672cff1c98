' Holds the application's shared state: user credentials, the machine name, database and instance
' names, file-path globals, and file-name constants, some of which carry a {0} placeholder for
' String.Format. It also has two helpers that read and write name/value pairs in the XML settings
' file named by g_sFPIniFile. Both helpers load that file fresh on every call and treat a key as a
' slash-separated path under the PIPTRACE root. PutXMLString saves the file straight away.
' g_sFPIniFile must hold a valid path before either helper runs.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.Compatibility
Imports System.ServiceProcess
Imports System.Xml

Module general
    Public iInstance As Integer
    Public sInstance As String
    Public bHaveToCheckUser As Boolean

    '
    '   Constants and shared variables
    '

    Public sUser As String = ""
    Public sPassword As String = ""
    Public sMachineName As String = System.Environment.MachineName
    '
    '   MSDE Instance Name
    '
    Public Const MSDEINSTANCENAME As String = "SQLEXPRESS"
    Public Const APPDB As String = "CASHTRACKERTITHEACCOUNTS"
    Public sInstanceName As String

    Public g_sAppPath As String
    '
    ' Product Name
    '
    Public g_sProductName As String
    '
    ' applications inifile
    '
    Public Const APPINIFILE As String = "PIPTA{0}.xml"
    Public g_sFPIniFile As String
    '
    '   Backup Inifile
    '
    Public g_sBackupIniFile As String
    '
    '   company data inifile
    '
    Public g_sCompanyIniFile As String
    '   Backup inifiles
    '
    Public Const BACKUPINIFILE As String = "PIPTB{0}.xml"
    Public Const BACKUPSUBDIR As String = "\Backups{0}"
    '
    '   File with the company identifiers
    '
    Public Const COMPAGNIESFILE As String = "PIPT.xml"
    Public Const COMPAGNIESFILETEMPLATE As String = "PIPTTemplate.xml"
    'Upgrade subir
    Public Const UPGRADESUBDIR As String = "\Upgrades{0}"
    '
    ' Language files used by the application
    '
    Public g_sFPLanguageFile As String
    Public g_sFPLanguageFileNew As String
    Public g_sFPLanguageFileNewC As String
    Public Const LANGUAGEFILE = "PIPTLG.xml"
    Public Const LANGUAGEFILENEW = "PIPTLGNew.xml"
    Public Const LANGUAGEFILENEWCOPY = "PIPTLGNewC.xml"
    '
    ' Label template file
    '
    Public g_sLabelFile As String
    Public Const LABELFILE As String = "model.doc"
    ' temp label file- used to switch tokens and values.
    Public g_sTempLabelFile As String
    Public Const TEMPLABELFILE As String = "LabelTempFile.doc"
    Public g_sTempPackhouseLabelFile As String
    Public Const TEMPPACKHOUSELABELFILE As String = "LabelPackTempFile.doc"
    Public g_sTempScoutingReportModelFile As String
    Public Const TEMPSCOUTINGREPORTMODELFILE As String = "ScoutingTempFile.rtf"
    '
    ' Menu files used by the application
    '
    Public g_sFPMenuFile As String
    Public Const MENUFILE As String = "MainMenu.xml"
    ' loads the language information
    Public FPLgDoc As New Xml.XmlDocument
    ''
    ''   Report related variables
    ''
    Public mstrReportName As String
    '
    '   SQL Server related variables
    '
    Public mstrDBServerName As String
    Public mstrDataBaseName As String
    '
    ''
    ''  xmlfile io routines- name value pair
    ''
    Public Function GetXMLString(ByVal lpKey As String, ByRef lpReturnedString As String) As Boolean
        Dim lxmlDoc As New Xml.XmlDocument
        Dim lxmlNode As Xml.XmlNode
        ' Clearing the resolver stops Load from fetching external DTDs or entities that the file
        ' refers to.
        lxmlDoc.XmlResolver = Nothing
        lxmlDoc.Load(g_sFPIniFile)

        ' A key such as "Database/Server" becomes the XPath "PIPTRACE/Database/Server". If several
        ' elements match, only the first is read.
        lxmlNode = lxmlDoc.SelectSingleNode("PIPTRACE/" & lpKey)
        If lxmlNode Is Nothing Then
            ' A missing key is not an error: the caller gets an empty string and False, so it can
            ' tell "absent" from "present but empty".
            lpReturnedString = ""
            GetXMLString = False
        Else
            lpReturnedString = lxmlNode.InnerText
            GetXMLString = True
        End If
        lxmlDoc = Nothing
    End Function
    Public Sub PutXMLString(ByVal lpKey As String, ByRef lpStringToCopy As String)
        Dim lxmlDoc As New Xml.XmlDocument
        Dim lxmlNode As Xml.XmlNode
        Dim lxmlNodeTemp As Xml.XmlNode
        Dim sPath As String
        Dim sPathElements() As String
        Dim sKeyElement As String

        lxmlDoc.XmlResolver = Nothing
        lxmlDoc.Load(g_sFPIniFile)

        ' The lookup is the same as in GetXMLString, so a value written here is found there under
        ' the same key.
        lxmlNode = lxmlDoc.SelectSingleNode("PIPTRACE/" & lpKey)

        If lxmlNode Is Nothing Then
            'node does not exist- create it
            sPathElements = lpKey.Split("/")
            sPath = "PIPTRACE"
            For Each sKeyElement In sPathElements
                lxmlNode = lxmlDoc.SelectSingleNode(sPath & "/" & sKeyElement)
                ' For example, with key "A/B" and only the root present, A is appended under
                ' PIPTRACE, then B under PIPTRACE/A. This relies on the PIPTRACE root already
                ' existing in the file.
                If lxmlNode Is Nothing Then 'create the node
                    lxmlNode = lxmlDoc.SelectSingleNode(sPath)
                    lxmlNodeTemp = lxmlDoc.CreateNode(Xml.XmlNodeType.Element, sKeyElement, "")
                    lxmlNode.AppendChild(lxmlNodeTemp)
                End If
                sPath = sPath & "/" & sKeyElement
            Next
            ' The full path is selected again so that lxmlNode points at the leaf just created
            ' rather than its parent.
            lxmlNode = lxmlDoc.SelectSingleNode("PIPTRACE/" & lpKey)
        End If

        ' Setting InnerText replaces any child elements of the node with a single text value.
        lxmlNode.InnerText = lpStringToCopy

        ' The whole document is written back, so every call rewrites the file on disk.
        lxmlDoc.Save(g_sFPIniFile)

        lxmlDoc = Nothing
    End Sub
End Module
