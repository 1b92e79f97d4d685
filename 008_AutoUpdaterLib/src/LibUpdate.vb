Imports System
Imports System.Threading
Imports System.IO
Imports System.Net
Imports System.Data
Imports System.Drawing
Imports ICSharpCode.SharpZipLib.Zip

#Region "Public Class LibUpdate "
''' <summary>
''' LibUpdate Class which is handle all auto update functionality,extract zip file,update xml and download zip etc
''' </summary>
Partial Public Class LibUpdate
#Region "Private Member Variable "
    ''' <summary>
    ''' Server-side download locations for each component. XmlServerReader builds them by joining
    ''' ZipPath directly to each zip name from the server XML, and UploadLoad passes them to
    ''' Download or NetworkDownload.
    ''' </summary>
    Private ExeZipURL As String
    Private DllZipURL As String
    Private RptZipURL As String
    Private PluginZipURL As String
    Private SqlScriptZipURL As String

    ''' <summary>
    ''' Base server location. IsConnectionAvailable takes the host from it, and UpdateXMLServerPath
    ''' uses it as its default base.
    ''' </summary>
    Private ZipUrl As String
    ''' <summary>
    ''' Bare zip file names taken from the server XML. Download writes them relative to the current
    ''' working directory, while NetworkDownload writes them into LocalExeDir. UploadLoad also
    ''' writes them back into the local Update.xml.
    ''' </summary>
    Private ExeLocalZipFile As String
    Private DllLocalZipFile As String
    Private RptLocalZipFile As String
    Private SqlScriptLocalZipFile As String
    Private PluginLocalZipFile As String
    Private ProductVersion As String
    ''' <summary>
    ''' Used as the caption of every message box this class shows.
    ''' </summary>
    Private Message As String
    ''' <summary>
    ''' When True, both XML readers append a fourth DBVersion field, so index 3 of the split version
    ''' strings exists only in that case.
    ''' </summary>
    Private SqlScript As Boolean
    Private ExeName As String
    Private LocalExeDir As String
    Private LocalExeFile As String
    ''' <summary>
    ''' Shared by Download and ExtractFileFromZip, which block on WaitOne until GotData signals end
    ''' of stream or failure. Because it auto-resets, each Set releases exactly one wait, so the two
    ''' must not run at the same time.
    ''' </summary>
    Dim ev As New AutoResetEvent(False)
    ''' <summary>
    ''' Set to True when an extraction or the whole update run fails.
    ''' </summary>
    Private UpdateStatus As Boolean = False
    ''' <summary>
    ''' String status that UploadLoad returns. It starts as Nothing; "False" follows a successful
    ''' extraction or an update that was not taken; "True" marks a download or extraction failure;
    ''' "Error" marks an exception in UploadLoad; "Success" follows a rewritten local XML.
    ''' </summary>
    Private ErrorStatus As String
#End Region

#Region "Public Member Variable"
    Public App As String
    ''' <summary>
    ''' Filled by UpdateFormCall from the dialog's result. "" means no prompt has been shown yet, so
    ''' later components in UploadLoad show their own prompt; "UpdateNow" lets them download without
    ''' asking.
    ''' </summary>
    Public UpdateCheckStatus As String = ""
    Public ReleaseUrl As String
    ''' <summary>
    ''' Prefix joined directly to zip names, so it must already end with a path or URL separator.
    ''' </summary>
    Public ZipPath As String
    Public PropertySqlScript As String
    ''' <summary>
    ''' Writer for the temporary Network.bat used by IsConnectionAvailable in network mode.
    ''' </summary>
    Public oWrite As System.IO.StreamWriter
    Public lsNetworkUsername As String
    Public lsNetworkPassword As String
    Public lbNetworkCopy As Boolean
    ''' <summary>
    ''' Guards CallSlashScreen so that only one status thread starts; EndSlashScreen clears it.
    ''' </summary>
    Public ShowSlashStatus As Boolean = False
#End Region

    Private frm As FrmStatus
    Private thread As Thread
    ''' <summary>
    ''' Receives ServerVersion and LocalVersion from the two XML readers. Its UpdateRequired decides
    ''' whether UploadLoad updates the updater library itself.
    ''' </summary>
    Private objAutoUpdateDll As New AutoUpdaterDLL()

#Region "Variable"
    Private lsUpdateXmlLocalPath As String
    Private lsUpdaterLogoPath As String
    Private lsUpdateXmlServerPath As String
    ''' <summary>
    ''' Enables the plugin component. XmlServerReader clears it for the rest of the run when the
    ''' server row has no plugin version.
    ''' </summary>
    Private SurPermision As Boolean = False
    ''' <summary>
    ''' When True, the executable prompt is always shown as "Major", even when the versions do not
    ''' call for it.
    ''' </summary>
    Public Mustdownload As Boolean = False
    ''' <summary>
    ''' Passed to UpdaterForm to control which buttons the prompt enables.
    ''' </summary>
    Public Forcefullupdate As Boolean = False
#End Region

#Region "Public Property "

    ''' <summary>
    ''' The setter updates both ZipUrl and ZipPath, so the default server XML path and the zip URLs
    ''' share one base.
    ''' </summary>
    Public Property DownloadURL() As String
        Get
            Return ZipPath
        End Get
        Set(ByVal Value As String)
            ZipUrl = Value
            ZipPath = Value
        End Set
    End Property

    Public Property ExecutableName() As String
        Get
            Return ExeName
        End Get
        Set(ByVal value As String)
            ExeName = value
        End Set
    End Property

    ''' <summary>
    ''' Sets both LocalExeDir and App. App locates the batch file; LocalExeDir is used for
    ''' extraction, logs and the default local paths.
    ''' </summary>
    Public Property ExeFolder() As String
        Get
            Return LocalExeDir
        End Get
        Set(ByVal Value As String)
            LocalExeDir = Value
            App = Value
        End Set
    End Property

    Public Property ExeVersion() As String
        Get
            Return ProductVersion
        End Get
        Set(ByVal Value As String)
            ProductVersion = Value
        End Set
    End Property
    Public Property MessageString() As String
        Get
            Return Message
        End Get
        Set(ByVal value As String)
            Message = value
        End Set
    End Property

    Public Property ReleaseNoteURL() As String
        Get
            Return ReleaseUrl
        End Get
        Set(ByVal Value As String)
            ReleaseUrl = Value
        End Set
    End Property

    Public Property NetWorkCopy() As Boolean
        Get
            Return lbNetworkCopy
        End Get
        Set(ByVal value As Boolean)
            lbNetworkCopy = value
        End Set
    End Property
    ''' <summary>
    ''' Same as DownloadURL; it sets both ZipPath and ZipUrl.
    ''' </summary>
    Public Property NetWorkPath() As String
        Get
            Return ZipPath
        End Get
        Set(ByVal value As String)
            ZipPath = value
            ZipUrl = value
        End Set
    End Property
    Public Property NetworkUserName() As String
        Get
            Return lsNetworkUsername
        End Get
        Set(ByVal value As String)
            lsNetworkUsername = value
        End Set
    End Property

    Public Property NetWorkPassword() As String
        Get
            Return lsNetworkPassword
        End Get
        Set(ByVal value As String)
            lsNetworkPassword = value
        End Set
    End Property
    ''' <summary>
    ''' In VB an unset String field compares equal to "", so until it is set this returns Update.Xml
    ''' in the exe folder, for example "C:\App\Update.Xml".
    ''' </summary>
    Public Property UpdateXMLLocalPath() As String
        Get
            If lsUpdateXmlLocalPath = "" Then
                Return GetBslash(LocalExeDir) & "Update.Xml"
            Else
                Return lsUpdateXmlLocalPath
            End If
        End Get
        Set(ByVal Value As String)

            lsUpdateXmlLocalPath = Value
        End Set
    End Property

    Public Property UpdateXMLServerPath() As String
        Get
            If lsUpdateXmlServerPath = "" Then
                Return GetFslash(ZipUrl) & "Update.Xml"
            Else
                Return lsUpdateXmlServerPath
            End If
        End Get
        Set(ByVal Value As String)

            lsUpdateXmlServerPath = Value
        End Set
    End Property

    Public Property UpdaterImagePath() As String
        Get
            If lsUpdaterLogoPath = "" Then
                Return GetBslash(LocalExeDir) & "AutoUpdate.jpg"
            Else
                Return lsUpdaterLogoPath
            End If
        End Get
        Set(ByVal Value As String)
            lsUpdaterLogoPath = Value
        End Set
    End Property

    Public Property SurveillancePermision() As Boolean
        Get
            Return SurPermision
        End Get
        Set(ByVal value As Boolean)
            SurPermision = value
        End Set
    End Property
    Public Property SurvMustDownload() As Boolean
        Get
            Return Mustdownload
        End Get
        Set(ByVal value As Boolean)
            Mustdownload = value
        End Set
    End Property
#End Region

#Region "Constructor "
    ''' <summary>
    ''' Leaves every field unset. Callers must set the properties before use; SqlScript stays False
    ''' and LocalExeFile stays unset.
    ''' </summary>
    Sub New()

    End Sub

    ''' <summary>
    ''' The two branches differ only in where ZipPath and ZipUrl come from: pZipUrl when copying
    ''' over HTTP, NetworkPath when copying from a share. Note that ZipPath keeps pZipUrl untrimmed
    ''' while ZipUrl is trimmed.
    ''' </summary>
    Sub New(ByVal pZipUrl As String, ByVal pExeName As String, ByVal pStartupPath As String, ByVal ProductVersion1 As String,
            ByVal Message1 As String, ByVal SqlScript1 As Boolean, ByVal ReleaseNoteUrl As String, Optional ByVal BoolNetworkCopy As Boolean = False, Optional ByVal NetworkPath As String = "", Optional ByVal NetworkUsername_Opt As String = "", Optional ByVal NetworkPassword_Opt As String = "")
        lbNetworkCopy = BoolNetworkCopy
        lsNetworkUsername = NetworkUsername_Opt
        lsNetworkPassword = NetworkPassword_Opt
        If lbNetworkCopy = False Then
            ZipPath = pZipUrl
            LocalExeDir = pStartupPath.Trim
            App = pStartupPath.Trim
            ZipUrl = pZipUrl.Trim
            ExeName = pExeName
            ProductVersion = ProductVersion1
            Message = Message1
            ReleaseUrl = ReleaseNoteUrl
            SqlScript = SqlScript1
            ' For example, pStartupPath "C:\App" and pExeName "Main" give "C:\App\Main.exe".
            LocalExeFile = GetBslash(LocalExeDir) & pExeName.Trim & ".exe"
        Else
            ZipPath = NetworkPath
            LocalExeDir = pStartupPath.Trim
            App = pStartupPath.Trim
            ZipUrl = NetworkPath
            ExeName = pExeName
            ProductVersion = ProductVersion1
            Message = Message1
            ReleaseUrl = ReleaseNoteUrl
            SqlScript = SqlScript1
            lsNetworkUsername = lsNetworkUsername
            lsNetworkPassword = lsNetworkPassword
            LocalExeFile = GetBslash(LocalExeDir) & pExeName.Trim & ".exe"
        End If

    End Sub
#End Region

#Region "IsConnectionAvailable"
    ''' <summary>
    ''' In HTTP mode it probes the server host, then the full ZipUrl as a fallback. In network mode
    ''' it runs a net use batch to attach the share with the stored credentials. True means a probe
    ''' answered or the batch ran.
    ''' </summary>
    Public Function IsConnectionAvailable() As Boolean

        If lbNetworkCopy = False Then
            Dim oResponse As WebResponse
            Dim oRequest As WebRequest
            Dim Url_1 As Uri
            Dim serverUrl As String = ZipUrl.ToString
            Dim serverString As String() = serverUrl.Split("/")
            Dim NServerString As String = String.Concat("http://", serverString(2))
            Url_1 = New Uri(NServerString)
            oRequest = WebRequest.Create(Url_1)
            ' Any exception, including an HTTP error status, falls through to the second probe of
            ' the full URL.
            Try
                oResponse = oRequest.GetResponse
                oResponse.Close()
                oRequest = Nothing
                Return True
            Catch ex As Exception
                Errorlog(ex)
                Try
                    Dim uri As New Uri(ZipUrl)
                    oRequest = WebRequest.Create(uri)
                    oResponse = oRequest.GetResponse
                    oResponse.Close()
                    oRequest = Nothing
                    Return True
                Catch ex1 As Exception
                    Errorlog(ex1)
                End Try
                oRequest = Nothing
                Return False
            End Try
        Else
            Try
                ' A stale batch from an earlier run is removed before a new one is written.
                If File.Exists(App & "\Network.bat") = True Then
                    File.Delete(App & "\Network.bat")
                End If
                oWrite = File.CreateText(String.Concat(App, "\Network.bat"))
                Dim lsMid As String
                ' Mid starting at the last character reads just that character, so one trailing
                ' backslash is stripped. For example, "\\srv\share\" becomes "\\srv\share".
                If Mid(ZipPath, ZipPath.Length, ZipPath.Length - 1) = "\" Then
                    lsMid = Mid(ZipPath, 1, ZipPath.Length - 1)
                Else
                    lsMid = ZipPath
                End If
                ' Double quotes are removed from the path, user name and password so that none of
                ' them can end the quoted arguments early.
                oWrite.WriteLine("net use """ & Replace(lsMid, """", "") & """ " & "/user:""" & Replace(lsNetworkUsername, """", "") & """ """ & Replace(lsNetworkPassword, """", "") & """")
                oWrite.Close()
                ' Wait is True, so this blocks until the batch exits. The exit code of net use is
                ' not read, so success here only means the batch ran.
                Shell(String.Concat(App, "\Network.bat"), AppWinStyle.MinimizedFocus, True)
                oFile = Nothing
                oWrite = Nothing
                Return True
            Catch ex As Exception
                oFile = Nothing
                oWrite = Nothing
                Errorlog(ex)
                Return False
            Finally
                ' The batch holds the credentials in plain text, so it is deleted whether or not
                ' the attempt succeeded.
                If File.Exists(App & "\Network.bat") Then File.Delete(App & "\Network.bat")
            End Try
        End If

    End Function
#End Region

#Region "Upload and Load "
    'Upgrade ==Update the Software Functionality
    Public Function UploadLoad() As String
        ' Runs the update without forcing it.
        Return UploadLoad(False)
    End Function
    ''' <summary>
    ''' Reads the server and local version strings, then decides on a self-update or per-component
    ''' updates for the exe, DLL, reports, SQL scripts and plugins. All downloads happen first, then
    ''' all extractions, then the local XML is rewritten. The result is "Later", "Success", or the
    ''' final ErrorStatus.
    ''' </summary>
    Public Function UploadLoad(ByVal v_Forcefulupdate As Boolean) As String
        Dim SVer As String  'Server version String
        Dim SVerSplit As String()
        Dim ExeVersionStatus As String
        Forcefullupdate = v_Forcefulupdate
        Dim seperator As String = "&**#@!"
        Dim ClientXmlFileName As String = "Update.xml"
        Try
            Dim MyWebClient As WebClient = New WebClient()

            ' Add a request header.

            MyWebClient.Headers.Add("Cache-Control", "no-cache")
            Dim XmlSR As StreamReader
            ' Over HTTP the server XML is read through WebClient with a no-cache header; in
            ' network mode it is opened as a file path.
            If lbNetworkCopy = False Then
                XmlSR = New StreamReader(MyWebClient.OpenRead(UpdateXMLServerPath))
            Else
                XmlSR = New StreamReader(UpdateXMLServerPath)
            End If

            ' SVer has the form "exe|dll|report[|db][|plugin]", with line breaks removed. It is
            ' Nothing when the reader fails or finds no matching row.
            SVer = Replace(XmlServerReader(XmlSR, ExeName), vbCrLf, "")
            XmlSR.Close()
            Dim CVer As String  'Client version String
            ' Both branches are the same. A missing local file is left to XmlClientReader, which
            ' logs the error and returns Nothing.
            If System.IO.File.Exists(UpdateXMLLocalPath) Then
                CVer = Replace(XmlClientReader(UpdateXMLLocalPath, ExeName), vbCrLf, "")
            Else
                CVer = Replace(XmlClientReader(UpdateXMLLocalPath, ExeName), vbCrLf, "")
            End If

            Dim ExeUpgrade As Boolean = False
            ' With no server row, every component step is skipped. The final status check then
            ' sets ErrorStatus to "True".
            If SVer <> "" Then
                SVerSplit = Split(SVer, "|")
                Dim strProductVersion As String = ProductVersion
                Dim strExeVersion = SVerSplit(0)
                ' The server exe version is compared with the running ProductVersion, not with the
                ' version recorded in the local XML.
                Dim AsmV As String() = SVerSplit(0).Split(New Char() {"."c})
                Dim objAsmV As String() = ProductVersion.Split(New Char() {"."c})
                ' A self-update takes precedence. It fetches AutoUpdaterLib.Zip, extracts it,
                ' records the new version and returns "Success" without looking at the other
                ' components.
                If objAutoUpdateDll.UpdateRequired = True Then

                    If lbNetworkCopy = False Then
                        Download(ZipPath & "AutoUpdaterLib.Zip", "AutoUpdaterLib.Zip")
                    Else
                        NetworkDownload(ZipPath & "AutoUpdaterLib.Zip", "AutoUpdaterLib.Zip")
                    End If
                    ' In HTTP mode ExtaractDownloads opens the zip by its bare name, and in
                    ' network mode inside LocalExeDir, which matches where Download and
                    ' NetworkDownload each write.
                    ExtaractDownloads(True, "AutoUpdaterLib.Zip")
                    objAutoUpdateDll.UpdateXml(UpdateXMLLocalPath)
                    Return "Success"
                Else
                    If CheckUpdateRequired(AsmV, objAsmV, True) Or Mustdownload Then

                        UpdateFormCall("Major", "EXE", ReleaseUrl)
                    ElseIf CheckUpdateRequired(AsmV, objAsmV, False) Then
                        UpdateFormCall("Minor", "EXE", ReleaseUrl)
                    End If
                    ' When no prompt was shown and UpdateCheckStatus is "", control reaches the
                    ' final Else and sets ErrorStatus to "False". That value still lets the
                    ' extraction gates below run for other components.
                    If UpdateCheckStatus = "UpdateNow" Then
                        CallSlashScreen() 'Start the Load Text and SLider

                        If lbNetworkCopy = False Then
                            ' Download reports failure only through ErrorStatus = "True", which
                            ' the extraction gates further down check before extracting.
                            Download(ExeZipURL, ExeLocalZipFile)
                            ExeUpgrade = True
                            ExeVersionStatus = "Success"
                        Else
                            NetworkDownload(ExeZipURL, ExeLocalZipFile)
                            ExeUpgrade = True
                            ExeVersionStatus = "Success"
                        End If
                    ElseIf UpdateCheckStatus = "UpdateLater" Then
                        ' Choosing Update Later returns at once and skips the DLL, report, SQL and
                        ' plugin checks.
                        Return "Later"
                    Else
                        ErrorStatus = "False"
                    End If
                End If
            End If
            Dim CVerExe As String()
            Dim DllVersionStatus As String
            Dim strReportVersion As String
            Dim strSqlScriptVersion As String
            'Now will check dll version is ok or not
            CVerExe = Split(Trim(CVer), "|")
            If SVer <> "" Then
                ' The DLL uses the three-part overload, so any newer first, second or third part
                ' counts, with no Major or Minor split.
                If CheckUpdateRequired(SVerSplit(1).Split(New Char() {"."c}), CVerExe(1).Split(New Char() {"."c})) Then
                    ' If the user already chose Update Now, the DLL downloads without another
                    ' prompt. If no prompt has been shown yet, a Major DLL prompt is shown before
                    ' downloading. Any other status skips the DLL.
                    If UpdateCheckStatus = "UpdateNow" Then
                        CallSlashScreen()
                        If lbNetworkCopy = False Then
                            Download(DllZipURL, DllLocalZipFile)
                            ExeUpgrade = True
                            DllVersionStatus = "Success"
                            CVerExe(1) = SVerSplit(1)
                        Else
                            NetworkDownload(DllZipURL, DllLocalZipFile)
                            ExeUpgrade = True
                            DllVersionStatus = "Success"
                            CVerExe(1) = SVerSplit(1)
                        End If
                    ElseIf UpdateCheckStatus = "" Then
                        If lbNetworkCopy = False Then
                            UpdateFormCall("Major", "DLL", ReleaseUrl)

                            CallSlashScreen()
                            Download(DllZipURL, DllLocalZipFile)
                            ExeUpgrade = True
                            DllVersionStatus = "Success"
                            CVerExe(1) = SVerSplit(1)
                        Else
                            UpdateFormCall("Major", "DLL", ReleaseUrl)

                            CallSlashScreen()
                            NetworkDownload(DllZipURL, DllLocalZipFile)
                            ExeUpgrade = True
                            DllVersionStatus = "Success"
                            CVerExe(1) = SVerSplit(1)
                        End If

                    End If

                End If

                'Now will check Report.zip version and if version is high then we will auto update
                If CheckUpdateRequired(SVerSplit(2).Split(New Char() {"."c}), CVerExe(2).Split(New Char() {"."c})) Then
                    If UpdateCheckStatus = "UpdateNow" Then
                        CallSlashScreen()
                        If lbNetworkCopy = False Then
                            Download(RptZipURL, RptLocalZipFile)
                            ExeUpgrade = True
                            strReportVersion = "Success"
                        Else
                            NetworkDownload(RptZipURL, RptLocalZipFile)
                            ExeUpgrade = True
                            strReportVersion = "Success"
                        End If
                    ElseIf UpdateCheckStatus = "" Then
                        If lbNetworkCopy = False Then
                            UpdateFormCall("Major", "RPT", ReleaseUrl)

                            Download(RptZipURL, RptLocalZipFile)
                            CallSlashScreen()
                            ExeUpgrade = True
                            strReportVersion = "Success"
                        Else
                            UpdateFormCall("Major", "RPT", ReleaseUrl)
                            CallSlashScreen()
                            NetworkDownload(RptZipURL, RptLocalZipFile)
                            ExeUpgrade = True
                            strReportVersion = "Success"
                        End If
                    End If
                End If

                'Now will check ScriptSql version and if version is high then we will auto update
                If SqlScript = True Then
                    If New AutoUpdaterDLL(SVerSplit(3), CVerExe(3)).UpdateRequired Then
                        If UpdateCheckStatus = "UpdateNow" Then
                            CallSlashScreen()
                            If lbNetworkCopy = False Then
                                Download(SqlScriptZipURL, SqlScriptLocalZipFile)
                                ExeUpgrade = True
                                strSqlScriptVersion = "Success"
                            Else
                                NetworkDownload(SqlScriptZipURL, SqlScriptLocalZipFile)
                                ExeUpgrade = True
                                strSqlScriptVersion = "Success"
                            End If

                        ElseIf UpdateCheckStatus = "" Then
                            If lbNetworkCopy = False Then
                                UpdateFormCall("Major", "SQLSCRIPT", ReleaseUrl)

                                CallSlashScreen()
                                Download(SqlScriptZipURL, SqlScriptLocalZipFile)
                                ExeUpgrade = True
                                strSqlScriptVersion = "Success"
                            Else
                                UpdateFormCall("Major", "SQLSCRIPT", ReleaseUrl)

                                CallSlashScreen()
                                NetworkDownload(SqlScriptZipURL, SqlScriptLocalZipFile)
                                ExeUpgrade = True
                                strSqlScriptVersion = "Success"
                            End If
                        End If
                    End If
                End If
            End If
            Dim strPluginVersion As String
            ' The plugin version is the last field of each string. If the server reader cleared
            ' SurPermision, this block is skipped. Otherwise the client reader has appended the
            ' local plugin version, or "1.0.0", so both last fields line up.
            If SurPermision = True Then
                If CheckUpdateRequired(SVerSplit(SVerSplit.Length - 1).Split(New Char() {"."c}), CVerExe(CVerExe.Length - 1).Split(New Char() {"."c})) Then
                    If UpdateCheckStatus = "UpdateNow" Then
                        CallSlashScreen()
                        If lbNetworkCopy = False Then
                            Download(PluginZipURL, PluginLocalZipFile)
                            ExeUpgrade = True
                            strPluginVersion = "Success"
                        Else
                            NetworkDownload(PluginZipURL, PluginLocalZipFile)
                            ExeUpgrade = True
                            strPluginVersion = "Success"
                        End If
                    ElseIf UpdateCheckStatus = "" Then
                        If lbNetworkCopy = False Then
                            UpdateFormCall("Major", "PLUGIN", ReleaseUrl)
                            Download(PluginZipURL, PluginLocalZipFile)
                            CallSlashScreen()
                            ExeUpgrade = True
                            strPluginVersion = "Success"
                        Else
                            UpdateFormCall("Major", "PLUGIN", ReleaseUrl)
                            CallSlashScreen()
                            NetworkDownload(PluginZipURL, PluginLocalZipFile)
                            ExeUpgrade = True
                            strPluginVersion = "Success"
                        End If
                    End If
                End If
            End If

            'Will Success for all the condtion Like ExeVersion,DllVersion .
            If DllVersionStatus = "Success" AndAlso (ErrorStatus = "False" Or ErrorStatus = "") Then
                ExtaractDownloads(ExeUpgrade, DllLocalZipFile)
                CVerExe(1) = SVerSplit(1) 'New DllVersion Set in string
            End If

            If strReportVersion = "Success" AndAlso (ErrorStatus = "False" Or ErrorStatus = "") Then
                ExtaractDownloads(ExeUpgrade, RptLocalZipFile)
                CVerExe(2) = SVerSplit(2) 'New ReportVersion Set in string
            End If
            If ExeVersionStatus = "Success" AndAlso (ErrorStatus = "False" Or ErrorStatus = "") Then
                ExtaractDownloads(ExeUpgrade, ExeLocalZipFile)
                CVerExe(0) = SVerSplit(0) 'New ExeVersion Set in string
            End If
            If SqlScript = True Then
                If strSqlScriptVersion = "Success" AndAlso (ErrorStatus = "False" Or ErrorStatus = "") Then
                    ExtaractDownloads(ExeUpgrade, SqlScriptLocalZipFile)
                    CVerExe(3) = SVerSplit(3) 'New DBVersion Set in string
                End If
            End If

            If SurPermision = True Then
                If strPluginVersion = "Success" AndAlso (ErrorStatus = "False" Or ErrorStatus = "") Then
                    Errorlog("Starting plugin ExtaractDownloads")
                    ExtaractDownloads(ExeUpgrade, PluginLocalZipFile)
                    CVerExe(CVerExe.Length - 1) = SVerSplit(SVerSplit.Length - 1)
                End If
            End If
            ' The local XML is rewritten only when ErrorStatus ends as "False", which is what a
            ' successful last extraction leaves.
            If (ExeVersionStatus = "Success" Or DllVersionStatus = "Success" Or strReportVersion = "Success" Or strPluginVersion = "Success") And ErrorStatus = "False" Then
                Dim CLocalVersionXmlDs As DataSet = New DataSet()
                ' The read-only attribute is cleared so that WriteXml can overwrite the file.
                System.IO.File.SetAttributes(UpdateXMLLocalPath, System.IO.FileAttributes.Normal)
                CLocalVersionXmlDs.ReadXml(UpdateXMLLocalPath)
                ' Older local files may lack the plugin columns. Adding them first keeps the row
                ' assignments below from failing.
                If SurPermision = True And strPluginVersion = "Success" Then
                    If Not CLocalVersionXmlDs.Tables("Updater").Columns.Contains("PluginZipName") Then
                        CLocalVersionXmlDs.Tables("Updater").Columns.Add("PluginZipName")
                    End If
                    If Not CLocalVersionXmlDs.Tables("Updater").Columns.Contains("PluginVersion") Then
                        CLocalVersionXmlDs.Tables("Updater").Columns.Add("PluginVersion")
                    End If
                End If
                If Not CLocalVersionXmlDs Is Nothing AndAlso CLocalVersionXmlDs.Tables("Updater").Rows.Count > 0 Then
                    ' Single quotes in ExeName are doubled for the filter expression. Every
                    ' matching row gets all fields, and unchanged components keep their old values
                    ' through CVerExe.
                    Dim ExeCVer As DataRow() = CLocalVersionXmlDs.Tables("Updater").Select("ExeName='" & Replace(ExeName, "'", "''") & "'")
                    For Each ExeCVerRow As DataRow In ExeCVer
                        ExeCVerRow.Item("ExeVersion") = CVerExe(0)
                        ExeCVerRow.Item("DllVersion") = CVerExe(1)
                        ExeCVerRow.Item("ReportVersion") = CVerExe(2)
                        ExeCVerRow.Item("ExeZipName") = ExeLocalZipFile
                        ExeCVerRow.Item("DllZipName") = DllLocalZipFile
                        ExeCVerRow.Item("ReportZipName") = RptLocalZipFile
                        If SqlScript = True Then
                            ExeCVerRow.Item("DBVersion") = CVerExe(3)
                            ExeCVerRow.Item("ScriptZipName") = SqlScriptLocalZipFile
                        End If
                        If SurPermision = True Then
                            ExeCVerRow.Item("PluginVersion") = CVerExe(CVerExe.Length - 1)
                            ExeCVerRow.Item("PluginZipName") = PluginLocalZipFile
                        End If
                    Next
                    ' AcceptChanges is called before WriteXml, which overwrites the whole local
                    ' file.
                    CLocalVersionXmlDs.Tables("Updater").AcceptChanges()
                    CLocalVersionXmlDs.WriteXml(UpdateXMLLocalPath)
                End If
                EndSlashScreen() 'End Of Load Slider Screen
                MsgBox("New Version Is Downloaded The Application Should be Restart", MsgBoxStyle.Information, Message)
                ErrorStatus = "Success"
            Else
                ' A "False" status, such as when nothing was downloaded, is kept. Any other status
                ' becomes "True" and closes the status screen; for example, a missing server row
                ' ends here as "True".
                If ErrorStatus = "False" Then
                    ErrorStatus = "False"
                Else
                    ErrorStatus = "True"
                    EndSlashScreen() 'Slider Screen
                End If
            End If
        Catch ex As Exception
            ' Any exception in the run closes the status screen and returns "Error".
            EndSlashScreen() 'Slider Screen
            Errorlog(ex)
            UpdateStatus = True
            ErrorStatus = "Error"
        End Try
        Return ErrorStatus
    End Function
#End Region

#Region "CheckUpdateRequired"
    Private Function CheckUpdateRequired(ByVal ServerVer As String(), ByVal LocalVer As String(), ByVal MajorVersion As Boolean) As Boolean
        If MajorVersion = True Then
            If (Val(ServerVer(0)) > Val(LocalVer(0))) Then
                Return True
            ElseIf (Val(ServerVer(1)) > Val(LocalVer(1))) And (Val(ServerVer(0)) = Val(LocalVer(0))) Then
                Return True
            End If
            Return False
        Else
            If (Val(ServerVer(2)) > Val(LocalVer(2))) And (Val(ServerVer(1)) = Val(LocalVer(1))) And (Val(ServerVer(0)) = Val(LocalVer(0))) Then
                Return True
            ElseIf (Val(ServerVer(3)) > Val(LocalVer(3))) And (Val(ServerVer(2)) = Val(LocalVer(2))) And (Val(ServerVer(1)) = Val(LocalVer(1))) And (Val(ServerVer(0)) = Val(LocalVer(0))) Then
                Return True
            End If
            Return False
        End If
    End Function

#End Region
#Region "Overload "
    ''' <summary>
    ''' Three-part comparison done numerically, so 1.2.10 against 1.2.3 gives True, where a string
    ''' comparison would not. A fourth part is ignored.
    ''' </summary>
    Private Function CheckUpdateRequired(ByVal ServerVer As String(), ByVal LocalVer As String()) As Boolean

        If (Val(ServerVer(0)) > Val(LocalVer(0))) Then
            Return True
        ElseIf (Val(ServerVer(1)) > Val(LocalVer(1))) And (Val(ServerVer(0)) = Val(LocalVer(0))) Then
            Return True
        ElseIf (Val(ServerVer(2)) > Val(LocalVer(2))) And (Val(ServerVer(1)) = Val(LocalVer(1))) And (Val(ServerVer(0)) = Val(LocalVer(0))) Then
            Return True
        End If
        Return False
    End Function
#End Region

#Region "CallSlashScreen"
    ''' <summary>
    ''' Runs only when no screen is showing. It first ends every other process with this process's
    ''' name, then shows FrmStatus on a new thread so the update can go on meanwhile.
    ''' </summary>
    Public Function CallSlashScreen()
        Try
            If ShowSlashStatus = False Then
                ProcessKill()
                Dim threadStartJob As ThreadStart
                threadStartJob = New ThreadStart(AddressOf Threadjob)
                thread = New Thread(threadStartJob)
                thread.Start()
                ShowSlashStatus = True
            End If
        Catch ex As Exception
            Errorlog(ex)
        End Try
    End Function
#End Region

#Region "ThreadJob"
    ''' <summary>
    ''' ShowDialog blocks this worker thread until EndSlashScreen closes the form or aborts the
    ''' thread.
    ''' </summary>
    Public Sub Threadjob()
        frm = New FrmStatus()
        frm.ShowDialog()
    End Sub
#End Region

#Region "ProcessKill"
    ''' <summary>
    ''' Ends every running process whose name matches the current process, except the current
    ''' process itself, found by comparing process Ids.
    ''' </summary>
    Public Function ProcessKill()

        Dim MyPro As String = Process.GetCurrentProcess().ProcessName 'Getting the name of currently running process  
        Dim MyProArray = Process.GetProcessesByName(MyPro) 'Getting an array of all instance of that process

        Dim psi As Integer = MyProArray.Length
        If psi >= 1 Then
            Dim p As New Process 'Declaring a Process Class object 
            Dim procs() As System.Diagnostics.Process 'Declaring a process array 
            Dim Processnum As Long = Process.GetCurrentProcess().Id
            procs = Process.GetProcesses() 'Getting all processes

            Dim cp As Integer
            For cp = 0 To procs.GetUpperBound(0) 'Going through each process
                If procs(cp).ProcessName = MyPro And procs(cp).Id <> Processnum Then        ' Check the name of current proc to be killed
                    procs(cp).Kill() 'Killing all other processes of that name running anywhere in system 
                End If
            Next cp
            p.Dispose()
            Processnum = Nothing
        End If

    End Function
#End Region

#Region "EndSlashScreen"
    ''' <summary>
    ''' Aborts the status thread, closes the form and allows a later screen. When no screen was ever
    ''' started, thread is Nothing, so the call fails and the error is only logged.
    ''' </summary>
    Public Function EndSlashScreen()
        Try
            thread.Abort()
            frm.Close()
            ShowSlashStatus = False
        Catch ex As Exception
            Errorlog(ex)
        End Try
    End Function
#End Region

#Region "Error Logging "
#Region "Errorlog"
    ''' <summary>
    ''' Adds a new entry at the top of ErrorLog.txt in the exe folder. It reads the whole old log
    ''' and rewrites the file as timestamp, separator, message, then the old text, so the newest
    ''' entries come first. The file is created if missing, and its read-only attribute is cleared.
    ''' </summary>
    Public Sub Errorlog(ByVal message As String)
        Dim LogFile As String
        Dim oRead As System.IO.StreamReader
        Dim oFile As System.IO.FileStream
        LogFile = ExeFolder & "\ErrorLog.txt"
        If System.IO.File.Exists(LogFile) = False Then
            oFile = System.IO.File.Create(LogFile)
            oFile.Close()
        End If
        System.IO.File.SetAttributes(LocalExeDir & "\ErrorLog.txt", System.IO.FileAttributes.Normal)
        oRead = System.IO.File.OpenText(LogFile)
        Dim info As String = oRead.ReadToEnd()
        oRead.Close()
        System.IO.File.WriteAllText(LogFile, DateTime.Now.ToString() + vbCrLf + "-------------------------------" + vbCrLf + message + vbCrLf + vbCrLf + info)

    End Sub
#End Region

#Region "Excepation Error Logging"
    ''' <summary>
    ''' Same newest-first log entry as the string overload, with the exception message followed by
    ''' its stack trace.
    ''' </summary>
    Public Function Errorlog(ByVal ex As Exception)
        Dim LogFile As String
        Dim oRead As System.IO.StreamReader
        Dim oFile As System.IO.FileStream
        LogFile = ExeFolder & "\ErrorLog.txt"
        If System.IO.File.Exists(LogFile) = False Then
            oFile = System.IO.File.Create(LogFile)
            oFile.Close()
        End If
        System.IO.File.SetAttributes(LocalExeDir & "\ErrorLog.txt", System.IO.FileAttributes.Normal)
        oRead = System.IO.File.OpenText(LogFile)
        Dim info As String = oRead.ReadToEnd()
        oRead.Close()
        System.IO.File.WriteAllText(LogFile, DateTime.Now.ToString() & vbCrLf & "-------------------------------" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf & info)
    End Function
#End Region
#End Region

#Region "XmlServerReader"
    ''' <summary>
    ''' Loads the server XML into a DataSet, keeps the Updater rows for ExeName, and returns their
    ''' versions joined by "|". As side effects it sets the download URLs and local zip names, and
    ''' the AutoUpdater version. If several rows match, the last one wins. On any exception it logs
    ''' the error and returns Nothing.
    ''' </summary>
    Public Function XmlServerReader(ByVal XmlServerStreamReader As System.IO.StreamReader, ByVal ExeName As String)
        Try
            Dim updates As DataSet = New DataSet()
            Dim row As DataRow
            updates.ReadXml(XmlServerStreamReader)
            Dim strContent As String = Nothing
            If Not updates Is Nothing AndAlso updates.Tables("Updater").Rows.Count > 0 Then
                Dim exeVersion As DataRow() = updates.Tables("Updater").Select("ExeName='" & Replace(ExeName, "'", "''") & "'")
                For Each row In exeVersion
                    strContent = row.Item("ExeVersion") + "|" + row.Item("DllVersion") + "|" + row.Item("ReportVersion")
                    If SqlScript = True Then
                        strContent = (strContent & "|") + row.Item("DBVersion")
                    End If
                    If SurPermision = True Then
                        If updates.Tables("Updater").Columns.Contains("PluginVersion") Then
                            ' A missing PluginVersion column or an empty value clears
                            ' SurPermision. That turns off plugin handling for the client read and
                            ' for the rest of UploadLoad.
                            If (Not row.Item("PluginVersion") Is Nothing And row.Item("PluginVersion") <> "") And SurPermision = True Then
                                strContent += ("|" + row.Item("PluginVersion"))
                            Else
                                SurPermision = False
                            End If
                        Else
                            SurPermision = False
                        End If
                    End If
                    ExeZipURL = ZipPath & row.Item("ExeZipName")
                    DllZipURL = ZipPath & row.Item("DllZipName")
                    RptZipURL = ZipPath & row.Item("ReportZipName")
                    If SurPermision = True Then
                        If updates.Tables("Updater").Columns.Contains("PluginVersion") Then
                            PluginZipURL = ZipPath & row.Item("PluginZipName")
                        Else
                            ' Falls back to the fixed name Plugins.zip when the server XML has no
                            ' plugin version column.
                            PluginZipURL = ZipPath & "Plugins.zip"
                        End If
                    End If
                    ExeLocalZipFile = row.Item("ExeZipName")
                    DllLocalZipFile = row.Item("DllZipName")
                    RptLocalZipFile = row.Item("ReportZipName")

                    If SurPermision = True Then
                        If updates.Tables("Updater").Columns.Contains("PluginZipName") Then
                            PluginLocalZipFile = row.Item("PluginZipName")
                        Else
                            PluginLocalZipFile = "Plugins.zip"
                        End If
                    End If

                    If SqlScript = True Then
                        SqlScriptZipURL = ZipPath & row.Item("ScriptZipName")
                        SqlScriptLocalZipFile = row.Item("ScriptZipName")
                    End If
                Next
                ' Only the first AutoUpdater row is read, and only when that table exists.
                If updates.Tables.Contains("AutoUpdater") Then
                    If updates.Tables("AutoUpdater").Rows.Count > 0 Then
                        objAutoUpdateDll.ServerVersion = updates.Tables("AutoUpdater").Rows(0).Item("AutoUpdaterVersion")
                    End If
                End If
            End If
            Return strContent
        Catch ex As Exception
            Errorlog(ex)
        End Try

    End Function

#End Region

#Region "XmlClientReader"
    ''' <summary>
    ''' Builds the same joined version string from the local Update.xml. It sets no URLs. A missing
    ''' plugin version becomes "1.0.0", so the plugin field still sits last and lines up with the
    ''' server string. On any exception it logs the error and returns Nothing.
    ''' </summary>
    Public Function XmlClientReader(ByVal XmlClientPath As String, ByVal ExeName As String)
        Try
            Dim updates As DataSet = New DataSet()
            Dim row As DataRow
            updates.ReadXml(XmlClientPath)
            Dim strContent As String = Nothing
            If Not updates Is Nothing Then
                If updates.Tables("Updater").Rows.Count > 0 Then
                    Dim exeVersion As DataRow() = updates.Tables("Updater").Select("ExeName='" & Replace(ExeName, "'", "''") & "'")
                    For Each row In exeVersion
                        strContent = row.Item("ExeVersion") + "|" + row.Item("DllVersion") + "|" + row.Item("ReportVersion")
                        If SqlScript = True Then
                            strContent = (strContent & "|") + row.Item("DBVersion")
                        End If
                        If SurPermision = True Then
                            If updates.Tables("Updater").Columns.Contains("PluginVersion") Then
                                If (Not row.Item("PluginVersion") Is Nothing And row.Item("PluginVersion") <> "") And SurPermision = True Then
                                    strContent += ("|" + row.Item("PluginVersion"))
                                Else
                                    strContent += "|1.0.0"
                                End If
                            Else
                                strContent += "|1.0.0"
                            End If
                        End If
                    Next
                End If
                If updates.Tables.Contains("AutoUpdater") Then
                    If updates.Tables("AutoUpdater").Rows.Count > 0 Then
                        objAutoUpdateDll.LocalVersion = updates.Tables("AutoUpdater").Rows(0).Item("AutoUpdaterVersion")
                    End If
                End If
            End If
            Return strContent
        Catch ex As Exception
            Errorlog(ex)
        End Try

    End Function
#End Region

#Region "Update Form Load"
    ''' <summary>
    ''' Shows UpdaterForm modally, with the release notes, an optional background image and buttons
    ''' set by VersionValue and Forcefullupdate. When the dialog closes, its UpdateStatus becomes
    ''' UpdateCheckStatus, which UploadLoad compares with "UpdateNow" and "UpdateLater".
    ''' </summary>
    Public Sub UpdateFormCall(ByVal VersionValue As String, ByVal TypeOfDownload As String, ByVal releaseNoteUrl As String)
        Dim Updateform As UpdaterForm
        Updateform = New UpdaterForm(releaseNoteUrl)
        If System.IO.File.Exists(UpdaterImagePath) Then
            Updateform.BackgroundImage = New Bitmap(UpdaterImagePath)
        End If
        Updateform.EnableUpdateNowUpdateLaterBtn(VersionValue, Forcefullupdate) 'This Patch Importance made Active or Not
        Updateform.ShowDialog()
        UpdateCheckStatus = Updateform.UpdateStatus
    End Sub
#End Region


#Region "Auto Updater"
    ''' <summary>
    ''' Makes two passes over the archive. The first checks that every entry stays inside
    ''' LocalExeDir and creates the directory entries, both in place and as a mirror under Zip_Old.
    ''' The second extracts the files. An entry outside LocalExeDir throws during the first pass, so
    ''' no file from that archive is written.
    ''' </summary>
    Public Sub ExtaractDownloads(ByVal downloaded As Boolean, ByVal LocalZipFile As String)
        Errorlog("ExtaractDownloads - " & LocalZipFile)
        If downloaded Then
            Dim oZipFile = New ZipFile(If(lbNetworkCopy, GetBslash(LocalExeDir) & LocalZipFile, LocalZipFile))
            Dim e As System.Collections.IEnumerator
            Dim input As IO.Stream
            e = oZipFile.GetEnumerator
            Try
                If Not System.IO.Directory.Exists(LocalExeDir) Then
                    System.IO.Directory.CreateDirectory(LocalExeDir)
                End If
                While e.MoveNext
                    Dim entry As ZipEntry = CType(e.Current, ZipEntry)
                    If Not IsWithinExeDir(entry.Name) Then
                        Throw New IOException("Zip entry is outside the target folder: " & entry.Name)
                    End If
                    If entry.IsDirectory Then
                        System.IO.Directory.CreateDirectory(GetBslash(LocalExeDir) & entry.Name)
                        System.IO.Directory.CreateDirectory(GetBslash(LocalExeDir) & "Zip_Old\" & entry.Name)
                    End If
                End While
                ' The enumerator is rewound so that the second pass sees the entries from the
                ' start again.
                e.Reset()
                While e.MoveNext
                    Dim entry As ZipEntry = CType(e.Current, ZipEntry)
                    If Not entry.IsDirectory Then
                        input = oZipFile.GetInputStream(entry)
                        ' Zip entry names use "/", which is changed to "\" to build Windows paths
                        ' under LocalExeDir.
                        ExtractFileFromZip(input, Replace(entry.Name, "/", "\"))
                    End If
                End While
                ' This "False" status is what lets the later extraction gates in UploadLoad run
                ' and the local XML be rewritten.
                ErrorStatus = "False"
            Catch ex As Exception
                Errorlog(ex)
                UpdateStatus = True
                ErrorStatus = "True"
            Finally
                ' Closing the zip in Finally releases the archive file even when extraction fails.
                oZipFile.Close()
            End Try

        End If
    End Sub

#Region "Download Method Start"

    ''' <summary>
    ''' Sends an HTTP GET and streams the body into FileName through GotData, blocking on ev until
    ''' the whole file is written. FileName is opened relative to the current working directory, and
    ''' FileMode.Create truncates any earlier file.
    ''' </summary>
    Public Sub Download(ByVal Url As String, ByVal FileName As String)

        Dim oState As State = New State()
        Try
            Url = CleanUrl(Url, False)
            If System.IO.File.Exists(GetBslash(LocalExeDir) & FileName) Then
                System.IO.File.SetAttributes(GetBslash(LocalExeDir) & FileName, System.IO.FileAttributes.Normal)
            End If

            oState.OutputStream = New FileStream(FileName, FileMode.Create, FileAccess.ReadWrite)
            ' Create the web request...
            Dim oRequest As HttpWebRequest = CType(HttpWebRequest.Create(Url), HttpWebRequest)
            ' Add a request header.
            oRequest.Headers.Add("Cache-Control", "no-cache")
            oRequest.Method = "GET"
            oState.Response = CType(oRequest.GetResponse(), HttpWebResponse)
            oState.InputStream = oState.Response.GetResponseStream()
            ' Starts the read chain; GotData keeps issuing the next read until one returns zero
            ' bytes.
            oState.InputStream.BeginRead(oState.Data, 0, oState.Data.Length, New AsyncCallback(AddressOf GotData), oState)
            ' GotData sets ev on both success and failure. If GetResponse throws, no read starts
            ' and this wait is never reached.
            ev.WaitOne()
        Catch ex As Exception
            ' The output file is closed so that its handle is not left open after a failed
            ' request.
            If oState.OutputStream IsNot Nothing Then oState.OutputStream.Close()
            MsgBox("Unable To Download The File From Server: DownloadUrl: " & Url & ex.ToString, MsgBoxStyle.Critical, Message)
            ErrorStatus = "True"
            Errorlog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Last-Modified header of the response. On failure it logs the error, sets
    ''' ErrorStatus to "True", and returns the default DateTime.
    ''' </summary>
    Public Function GetFileDateTime(ByVal URL As String) As DateTime
        Try
            Dim oRequest As HttpWebRequest = CType(HttpWebRequest.Create(URL), HttpWebRequest)
            oRequest.Method = "GET"
            Dim oResponse As HttpWebResponse = CType(oRequest.GetResponse, HttpWebResponse)
            Dim dLastModified As DateTime = oResponse.LastModified
            oResponse.Close()
            Return dLastModified
        Catch ex As Exception
            Errorlog(ex)
            ErrorStatus = "True"
        End Try
    End Function

    ''' <summary>
    ''' Callback for each read. A positive count writes that many bytes and starts the next read.
    ''' Zero means end of stream, so it closes the output, the input unless DontCloseInputStream is
    ''' set, and the response, then signals ev.
    ''' </summary>
    Private Sub GotData(ByVal ar As IAsyncResult)
        Dim oState As State = CType(ar.AsyncState, State)
        Try
            Dim iBytesRead As Integer = oState.InputStream.EndRead(ar)
            If iBytesRead > 0 Then
                oState.OutputStream.Write(oState.Data, 0, iBytesRead)
                oState.InputStream.BeginRead(oState.Data, 0, oState.Data.Length, New AsyncCallback(AddressOf GotData), oState)
            Else
                oState.OutputStream.Close()
                If Not oState.DontCloseInputStream AndAlso oState.InputStream IsNot Nothing Then oState.InputStream.Close()
                If Not oState.Response Is Nothing Then oState.Response.Close()
                ev.Set()
            End If
        Catch ex As Exception
            ErrorStatus = "True"
            Try
                If oState.OutputStream IsNot Nothing Then oState.OutputStream.Close()
                If Not oState.DontCloseInputStream AndAlso oState.InputStream IsNot Nothing Then oState.InputStream.Close()
                If Not oState.Response Is Nothing Then oState.Response.Close()
                Errorlog(ex)
            Catch
            End Try
            ev.Set()
        End Try
    End Sub


#Region "Extract File From Zip File"
    ''' <summary>
    ''' Writes one archive entry into LocalExeDir. Any current file of that name is first moved to
    ''' Zip_Old as a backup, replacing an older backup. For example, "config\web\a.css" moves the
    ''' existing file to Zip_Old\config\web\a.css before the new one is written. Files ending ".rpt"
    ''' go into the Reports subfolder instead.
    ''' </summary>
    Public Sub ExtractFileFromZip(ByVal Input As System.IO.Stream, ByVal FileName As String)
        Try
            Errorlog("ExtractFileFromZip - " & GetBslash(LocalExeDir) & FileName)
            If Not IsWithinExeDir(FileName) Then
                Throw New IOException("Zip entry is outside the target folder: " & FileName)
            End If
            Dim oState As State = New State()
            ' The entry stream belongs to the ZipFile, so GotData must not close it.
            oState.DontCloseInputStream = True
            Dim strfile As String = GetBslash(LocalExeDir) & "Zip_Old\" & FileName
            Dim dir As String
            If System.IO.Directory.Exists(GetBslash(LocalExeDir) & "Zip_Old") = True Then
                If System.IO.File.Exists(strfile) Then
                    System.IO.File.SetAttributes(strfile, System.IO.FileAttributes.Normal)
                    System.IO.File.Delete(GetBslash(LocalExeDir) & "Zip_Old\" & FileName)
                End If
            Else
                dir = GetBslash(LocalExeDir) & "Zip_Old"
                System.IO.Directory.CreateDirectory(dir)
            End If
            ' These fixed subfolders of Zip_Old are created ahead of time so that moves into them
            ' do not fail. Other folders come from the first pass of ExtaractDownloads.
            If Not System.IO.Directory.Exists(LocalExeDir & "\Zip_Old\Plugins\") Then
                System.IO.Directory.CreateDirectory(LocalExeDir & "\Zip_Old\Plugins\")
            End If
            If Not System.IO.Directory.Exists(LocalExeDir & "\Zip_Old\Flipdb\") Then
                System.IO.Directory.CreateDirectory(LocalExeDir & "\Zip_Old\Flipdb\")
            End If

            If Not System.IO.Directory.Exists(GetBslash(LocalExeDir) & "Zip_Old\config\") Then
                System.IO.Directory.CreateDirectory(GetBslash(LocalExeDir) & "Zip_Old\config\")
            End If
            If Not System.IO.Directory.Exists(LocalExeDir & "\Zip_Old\config\web") Then
                System.IO.Directory.CreateDirectory(LocalExeDir & "\Zip_Old\config\web")
            End If
            If Not System.IO.Directory.Exists(LocalExeDir & "\Zip_Old\config\web\images") Then
                System.IO.Directory.CreateDirectory(LocalExeDir & "\Zip_Old\config\web\images")
            End If
            If System.IO.File.Exists(strfile) Then
                System.IO.File.SetAttributes(strfile, System.IO.FileAttributes.Normal)
                System.IO.File.Delete(GetBslash(LocalExeDir) & "Zip_Old\" & FileName)
            End If

            Dim FInfo As IO.FileInfo = New IO.FileInfo(GetBslash(LocalExeDir) & FileName)
            ' The extension check is exact and case-sensitive, so a file ending ".RPT" takes the
            ' general branch and is not placed under Reports.
            If FInfo.Extension = ".rpt" Then
                If System.IO.File.Exists(GetBslash(LocalExeDir) & "Reports\" & FileName) Then
                    System.IO.File.SetAttributes(GetBslash(LocalExeDir) & "Reports\" & FileName, System.IO.FileAttributes.Normal)
                    If System.IO.File.Exists(GetBslash(LocalExeDir) & "Reports\" & FileName) Then
                        System.IO.File.Move(GetBslash(LocalExeDir) & "Reports\" & FileName, GetBslash(LocalExeDir) & "Zip_Old\" & FileName)
                    End If
                End If
                oState.OutputStream = New FileStream(GetBslash(LocalExeDir) & "Reports\" & FileName, FileMode.Create)
            Else
                If System.IO.File.Exists(GetBslash(LocalExeDir) & FileName) Then
                    System.IO.File.SetAttributes(GetBslash(LocalExeDir) & FileName, System.IO.FileAttributes.Normal)
                    If System.IO.File.Exists(GetBslash(LocalExeDir) & FileName) Then
                        System.IO.File.Move(GetBslash(LocalExeDir) & FileName, GetBslash(LocalExeDir) & "Zip_Old\" & FileName)
                    End If
                End If
                oState.OutputStream = New FileStream(GetBslash(LocalExeDir) & FileName, FileMode.Create)
            End If

            oState.InputStream = Input
            oState.InputStream.BeginRead(oState.Data, 0, oState.Data.Length, New AsyncCallback(AddressOf GotData), oState)
            ' Blocks until GotData has copied the whole entry or failed.
            ev.WaitOne()
        Catch ex As Exception
            Errorlog(ex)
            ErrorStatus = "True"
        End Try

    End Sub
#End Region
#End Region

#Region "Network Download"
    ''' <summary>
    ''' Copies the zip from the share path into LocalExeDir, overwriting any earlier copy. The
    ''' read-only attribute is cleared first, because File.Copy with overwrite fails on a read-only
    ''' target.
    ''' </summary>
    Public Sub NetworkDownload(ByVal Url As String, ByVal FileName As String)
        Try
            If System.IO.File.Exists(GetBslash(LocalExeDir) & FileName) Then
                System.IO.File.SetAttributes(GetBslash(LocalExeDir) & FileName, System.IO.FileAttributes.Normal)
            End If
            System.IO.File.Copy(Url, GetBslash(LocalExeDir) & FileName, True)
        Catch ex As Exception
            MsgBox("Unable To Download The File From Server: DownloadUrl:" & Url & ex.ToString, MsgBoxStyle.Critical, Message)
            Errorlog(ex)
            ErrorStatus = "True"
        End Try
    End Sub
#End Region

#End Region

#Region "Common Function "
#Region "Get BackSlash if Not Given "
    ''' <summary>
    ''' For example, "C:\App" becomes "C:\App\", while "C:\App\" is returned unchanged.
    ''' </summary>
    Public Function GetBslash(ByVal url As String) As String
        Return IIf(url.EndsWith("\"), url, url & "\")
    End Function
#End Region
    ''' <summary>
    ''' Resolves both paths fully and checks the prefix, ignoring case. "..\x.dll" resolves above
    ''' the folder and gives False. Because baseDir ends with "\", a sibling folder such as
    ''' "C:\AppOld" does not pass for "C:\App".
    ''' </summary>
    Private Function IsWithinExeDir(ByVal relativeName As String) As Boolean
        Dim baseDir As String = Path.GetFullPath(GetBslash(LocalExeDir))
        Dim target As String = Path.GetFullPath(GetBslash(LocalExeDir) & relativeName)
        Return target.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase)
    End Function
#Region "Get FORWARDSlash if Not Given "
    Public Function GetFslash(ByVal url As String) As String
        Return IIf(url.EndsWith("/"), url, url & "/")
    End Function
#End Region

    Public Function CleanUrl(ByVal url As String, ByVal isFtp As Boolean) As String
        Try
            Dim stringSeparatorsht() As String = New String() {"http://", "https://"}
            Dim stringSeparatorsft() As String = New String() {"ftp://"}
            If isFtp = True Then
                Dim result = url.Trim().Split(stringSeparatorsft, StringSplitOptions.None)
                Return "ftp://" & result(1).Replace("//", "/")
            Else
                Dim result = url.Trim().Split(stringSeparatorsht, StringSplitOptions.None)
                Return (IIf(url.Contains("https"), "https://", "http://") + result(1).Replace("//", "/"))
            End If
        Catch Ex As Exception
            Return url
        End Try
    End Function
#End Region
End Class
#End Region
