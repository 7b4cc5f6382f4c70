' Holds the shared application state and the startup sequence. The CMR_Params structure keeps
' settings, record arrays and thread flags in one module-level instance, CMR_Parameter, which
' every part of the program reads and writes. load_applicationonce fixes the startup order:
' defaults, then language, then resource managers for that language, then config values, then the
' licence check. get_string reads from rm, so every caption depends on load_res_files having run
' first.
Option Strict On
Option Explicit On 
Imports System.IO
Imports System.Resources

''' <summary>
''' Value type: CMR_Parameter is held directly in a module field, so its members are changed in
''' place, while assigning it to a local would make a separate copy.
''' </summary>
Public Structure CMR_Params
    'MyRecords
    Public saMyRecords As String()
    'MyRecords Filesize
    Public saMyRecordsSize As String()
    Public nRecordCount As Integer
    Public strDVRMtoMPEG_Path As String
    Public strFilepathSource As String
    Public strFilepathDest As String
    Public strSourceFile As String
    Public strDestFile As String
    Public strAppPath As String
    Public dNextRun As Date
    Public strStartTime As String
    Public strStartDate As String
    Public nIntervall As Integer
    Public bDeleteConverted As Boolean
    Public bErrorConfig As Boolean
    Public bRunEndless As Boolean
    Public bThreadConvertingIsRunning As Boolean
    Public bThreadIsRunning As Boolean
    Public bDemoEnd As Boolean
    Public strLanguage As String
    Public strLicencekey As String
    Public strKundennr As String

    Public Sub setdefaults()
        ' set default values
        Me.nRecordCount = 0
        Me.bDeleteConverted = False
        Me.bRunEndless = True
        Me.bErrorConfig = False
        Me.bThreadIsRunning = False
        Me.bDemoEnd = False
        Me.bThreadConvertingIsRunning = False
        Me.strLanguage = "DE" 'init with german language
        Me.strLicencekey = ""
        Me.strStartTime = ""
        ' This default marks the start date as unset; FormMain_Load compares against it to detect
        ' a first run.
        Me.strStartDate = "01.01.1950"
        Me.strKundennr = "555"
        ' ReDim with an upper bound of 100 gives 101 slots, indices 0 to 100, for each array.
        ReDim Me.saMyRecords(100)
        ReDim Me.saMyRecordsSize(100)
    End Sub
End Structure

Public Module ModuleDeclare
    ' Application Variables
    Public CMR_Parameter As CMR_Params
    Public rm As ResourceManager
    Public resources As ResourceManager
    ''' <summary>
    ''' Stays False until load_applicationonce stores the Check_Licence result.
    ''' </summary>
    Public bLicenceMode As Boolean = False


    Public Function load_res_files() As Boolean
        Dim bReturn As Boolean = False
        Dim strResourcename As String
        Dim strResourceFile As String
        Dim strResourcename2 As String
        Dim strResourceFile2 As String

        ' Any language other than exactly "EN", including empty, uses the D strings file. The
        ' CMRLib file is the same for both.
        If CMR_Parameter.strLanguage = "EN" Then
            strResourcename = CMR_Parameter.strAppPath + "\CMRStringsE"
            strResourcename2 = CMR_Parameter.strAppPath + "\CMRLib"
            strResourceFile = CMR_Parameter.strAppPath + "\CMRStringsE.resources"
            strResourceFile2 = CMR_Parameter.strAppPath + "\CMRLib.resources"
        Else
            strResourcename = CMR_Parameter.strAppPath + "\CMRStringsD"
            strResourcename2 = CMR_Parameter.strAppPath + "\CMRLib"
            strResourceFile = CMR_Parameter.strAppPath + "\CMRStringsD.resources"
            strResourceFile2 = CMR_Parameter.strAppPath + "\CMRLib.resources"
        End If

        Try
            Dim fi As New FileInfo(strResourceFile)
            Dim fi2 As New FileInfo(strResourceFile2)
            ' A missing file only shows a message and leaves the result False. The managers are
            ' still created below, so the caller continues with them.
            If fi.Exists Then
                If fi2.Exists Then
                    bReturn = True
                Else
                    MessageBox.Show("Error reading CMRLib.resources konnte nicht geladen werden!")
                End If
            Else
                MessageBox.Show("Error reading CMRStrings.resources konnte nicht geladen werden!")
            End If
            'save resource handle as public shared
            rm = ResourceManager.CreateFileBasedResourceManager(strResourcename, "", Nothing)
            'save resource handle as public shared
            resources = ResourceManager.CreateFileBasedResourceManager(strResourcename2, "", Nothing)

            ' The managers read their files only on the first lookup: a missing file, reported
            ' above, shows up there, where get_string returns an empty string.
        Catch ex As Exception
            ' The message names only the strings file, whichever statement in the Try failed.
            If CMR_Parameter.strLanguage = "EN" Then
                MessageBox.Show("Error reading CMRStringsE.resources konnte nicht geladen werden!")
            Else
                MessageBox.Show("Error reading CMRStringsD.resources konnte nicht geladen werden!")
            End If
        End Try


        ' True only when both resource files exist.
        Return bReturn
    End Function

    Public Sub load_applicationonce()

        ' set default values
        CMR_Parameter.setdefaults()
        ' setdefaults has already set DE, so the language is always set before load_res_files
        ' picks the file by it.
        ClassCMR.GetSystemLanguage()
        ' load resources
        load_res_files()
        'get the values from xml-configfile
        ClassCMR.GetSystemVars()
        ' Runs after GetSystemVars so it receives any key and Kundennr values that call has
        ' stored.
        bLicenceMode = ClassLicence.Check_Licence(CMR_Parameter.strLicencekey, CMR_Parameter.strKundennr)

    End Sub

    ''' <summary>
    ''' Any failure, including rm still being Nothing, returns an empty string instead of throwing.
    ''' A key missing from the file makes GetString return Nothing rather than an empty string.
    ''' </summary>
    Public Function get_string(ByVal sIdentifier As String) As String
        Try
            Return rm.GetString(sIdentifier)
        Catch ex As Exception
            ' leerstring
            Return ""
        End Try
    End Function

End Module
