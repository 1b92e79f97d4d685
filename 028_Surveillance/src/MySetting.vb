' Keeps the application's settings in one shared object whose public fields mirror an XML file
' with a Settings root and five sections: DBConnection, MailFileUpload, Customize, General and
' BackOfficeConnection. LoadSettings opens the file, or creates a skeleton file, and then
' SettingsLoad copies each element's trimmed text into the matching field through a private
' getter. Callers edit the fields and call SaveSettings or SaveGeneralSetting, which push the
' values back through private setters. Each setter updates or appends one element and then
' rewrites the whole file. LoadSettings has to run first, because every getter and setter works on
' the document it builds.
Imports System.IO
Imports System.Xml
Imports Surveillance.Logging

''' <summary>
''' The constructor is private, so code outside the class reaches the one instance through
''' getInstance. The public fields are the working copy of the settings. The XML document is touched
''' only by the private getters and setters below, and the fields and the file agree only after a
''' load or a save.
''' </summary>
Public Class MySetting

    ''' <summary>
    ''' The fields from localserver through Company, together with ReportingServer, map to
    ''' same-named elements under /Settings/DBConnection. SaveSettings compares each of them with
    ''' the stored text before writing it, and any difference makes it return True.
    ''' </summary>
    Public localserver As String
    Public localDataBase As String
    Public localuserid As String
    Public localpassword As String
    Public message As String
    Public DBType As String
    Public PortNo As String
    Public HistoricalIP As String
    Public HistUserName As String
    Public HistPassword As String
    Public HistDBName As String
    Public HistPortNo As String
    Public MDSServerIP As String
    Public MDSUserName As String
    Public MDSPassword As String
    Public MDSDBName As String
    Public OMSTopic As String
    Public RMSTopicName As String
    Public CompanyId As String
    Public Company As String
    ''' <summary>
    ''' The fields from SmtpHost through MessageingIP live under /Settings/MailFileUpload.
    ''' SaveSettings writes them without comparing, so editing them never changes its result.
    ''' PasssWord and MessageingIP are also the element names, spelled exactly as here.
    ''' </summary>
    Public SmtpHost As String
    Public ReportMailIDs As String
    Public SendErrorTo As String
    Public SendMailAddress As String
    Public MailID As String
    Public PasssWord As String
    Public FileUploadPath As String
    Public FTPUploadPath As String
    Public FTPUserName As String
    Public FTPPassword As String
    Public SymbolFileUpload As String
    Public MessageingIP As String
    ''' <summary>
    ''' The four popup flags are stored under /Settings/Customize as the text "True" or "False".
    ''' When the element is missing, or its text does not convert to Boolean, the flag loads as
    ''' False. SaveSettings writes them but does not count them as changes.
    ''' </summary>
    Public CreditRequestpopup As Boolean
    Public OrdMsgpopup As Boolean
    Public AdminMsgpopup As Boolean
    Public AuthMsgpopup As Boolean
    ''' <summary>
    ''' ReportingServer is the one DBConnection value held as a Boolean. SaveSettings counts it
    ''' among the compared settings, so switching it alone makes SaveSettings return True.
    ''' </summary>
    Public ReportingServer As Boolean
    ''' <summary>
    ''' Stored under /Settings/MailFileUpload/OutlookFlag as "True" or "False". It loads as False
    ''' when absent and is never part of SaveSettings' change check.
    ''' </summary>
    Public OutlookFlag As Boolean
    ''' <summary>
    ''' Starts as True here and in GetTeminalAlert, so a file without the element leaves terminal
    ''' alerts on. Only SaveGeneralSetting writes it.
    ''' </summary>
    Public TeminalAlert As Boolean = True
    ''' <summary>
    ''' CreditRqstRegions, SqrOffRegions, SqrOffClientType, AdminMsgClients, DefaultDPAmount,
    ''' ExpiryQuery and TeminalAlert together form the /Settings/General section. Only
    ''' SaveGeneralSetting writes them, and they never affect the value SaveSettings returns.
    ''' </summary>
    Public CreditRqstRegions As String
    Public SqrOffRegions As String
    Public SqrOffClientType As String
    ''' <summary>
    ''' Loads as 100 when the element is missing, empty or not a number in the current culture's
    ''' format. Otherwise it holds whatever decimal was stored.
    ''' </summary>
    Public DefaultDPAmount As Decimal
    Public AdminMsgClients As String
    ''' <summary>
    ''' Read from and written to the element spelled ExpriyQuery. Text there must convert to
    ''' Boolean, or SettingsLoad stops at this field.
    ''' </summary>
    Public ExpiryQuery As Boolean
    ''' <summary>
    ''' The five back-office fields map to elements under /Settings/BackOfficeConnection. All of
    ''' them are compared in SaveSettings before being written.
    ''' </summary>
    Public backoffice_server As String
    Public backoffice_username As String
    Public backoffice_password As String
    Public backoffice_dbname As String
    Public backoffice_port As String
    ''' <summary>
    ''' The sms fields are stored under /Settings/Customize rather than in a section of their own.
    ''' SaveSettings compares them and writes them last.
    ''' </summary>
    Public sms_user As String
    Public sms_password As String
    Public sms_sender As String
    Public sms_url As String
    Public m_Langid As Integer = 1
    ''' <summary>
    ''' The in-memory document that every getter and setter queries with absolute paths. It is
    ''' Nothing until LoadSettings runs, and each LoadSettings call replaces it with a new document.
    ''' </summary>
    Private m_xmlDoc As XmlDataDocument
    Private m_xmlRoot As XmlNode = Nothing
    ''' <summary>
    ''' Opened only when LoadSettings has to create the file, and closed right after the skeleton is
    ''' saved through it.
    ''' </summary>
    Private m_fstream As FileStream
    ''' <summary>
    ''' Used only to test whether the path exists, which decides between creating a skeleton and
    ''' loading the file.
    ''' </summary>
    Private f As FileInfo

    ''' <summary>
    ''' The path that every setter saves to after each single change, so the file on disk follows
    ''' each setter call.
    ''' </summary>
    Private m_FileName As String
    ''' <summary>
    ''' The shared instance behind getInstance. It is public, so code outside the class can also
    ''' read it directly or assign a different object to it.
    ''' </summary>
    Public Shared objMySetting As MySetting
    ''' <summary>
    ''' The function has no As clause, so it is typed Object and callers that want MySetting members
    ''' need a cast or late binding. The first call creates the instance and later calls return that
    ''' same object. Nothing is loaded here, so LoadSettings still has to be called.
    ''' </summary>
    Public Shared Function getInstance()
        ' Lazy creation means nothing exists until the first request. Fields then start at their
        ' declared initializers, such as TeminalAlert True and m_Langid 1.
        If (objMySetting Is Nothing) Then
            objMySetting = New MySetting()
        End If
        Return objMySetting
    End Function
    ''' <summary>
    ''' Being private, this constructor can only be invoked from inside the class. In the shown code
    ''' that happens only in getInstance.
    ''' </summary>
    Private Sub New()

    End Sub
    ''' <summary>
    ''' Any exception inside is logged and swallowed, so the caller gets no signal. When the failure
    ''' happens before SettingsLoad, the fields keep the values they had before the call. Calling it
    ''' again with another path points the instance, and all later saves, at that file.
    ''' </summary>
    Public Sub LoadSettings(ByVal path As String)
        Try
            ' A fresh document is built on every call. Reloading therefore discards the previous
            ' tree, and the fields are then overwritten from the new one by SettingsLoad.
            m_xmlDoc = New XmlDataDocument
            m_FileName = path
            f = New FileInfo(m_FileName)
            ' A missing file gets a skeleton that holds all five sections. That is what lets each
            ' setter later find the parent it appends a new element to.
            If Not f.Exists Then
                ' FileMode.Create makes a new empty file at the path. The stream is used only to
                ' save the skeleton once.
                m_fstream = New FileStream(m_FileName, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite)
                Dim xmlSettings As XmlNode
                ' The root name Settings has to match the "/Settings/..." prefix that every getter
                ' and setter uses in its XPath, or none of them would find anything.
                xmlSettings = m_xmlDoc.CreateElement("Settings")

                Dim xmlDbConnection As XmlNode
                xmlDbConnection = m_xmlDoc.CreateElement("DBConnection")
                xmlSettings.AppendChild(xmlDbConnection)


                Dim xmlMail As XmlNode
                xmlMail = m_xmlDoc.CreateElement("MailFileUpload")
                xmlSettings.AppendChild(xmlMail)

                Dim xmlCustomize As XmlNode
                xmlCustomize = m_xmlDoc.CreateElement("Customize")
                xmlSettings.AppendChild(xmlCustomize)

                Dim xmlGeneral As XmlNode
                xmlGeneral = m_xmlDoc.CreateElement("General")
                xmlSettings.AppendChild(xmlGeneral)

                Dim xmlBackOffice As XmlNode
                xmlBackOffice = m_xmlDoc.CreateElement("BackOfficeConnection")
                xmlSettings.AppendChild(xmlBackOffice)

                ' PrependChild places the finished tree in the empty document, so Settings becomes
                ' the document element that m_xmlRoot picks up below.
                m_xmlDoc.PrependChild(xmlSettings)
                ' The skeleton is saved through the stream opened above. Closing it afterwards
                ' releases the file before any setter saves again by path.
                m_xmlDoc.Save(m_fstream)
                m_fstream.Close()

            Else
                ' An existing file is parsed as is. Malformed XML throws, the exception goes to
                ' the log, and SettingsLoad is skipped for that call.
                m_xmlDoc.Load(m_FileName)

            End If
            m_xmlRoot = m_xmlDoc.DocumentElement
            ' For a newly created file every key is absent, so each getter returns its fallback.
            ' These are empty text, "False" for flags ("True" for TeminalAlert), "1" for CompanyId
            ' and 100 for DefaultDPAmount.
            SettingsLoad()
        Catch ex As Exception
            pLogger.WriteLine(LogType.Error, "Error in LoadSettings():" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the amount with Decimal.ToString under the current culture; for example 250.5 becomes
    ''' "250.5" where the decimal separator is a dot and "250,5" where it is a comma.
    ''' GetDefaultDPAmount parses with the same current culture, so the value comes back unchanged
    ''' when the culture does not change between save and load.
    ''' </summary>
    Private Sub SetDefaultDPAmount(ByVal DefaultDPAmount As Decimal)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/DefaultDPAmount")
            ' Shared by every setter: an existing element just gets new text. A missing one is
            ' created and appended under its section. If the section itself is missing, xmlParent
            ' is Nothing and AppendChild throws; the empty Catch swallows that, so the value is
            ' neither stored nor saved.
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("DefaultDPAmount")
                xmlElement.InnerText = DefaultDPAmount.ToString
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/General")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = DefaultDPAmount.ToString
            End If
            ' Each setter rewrites the whole file. A failed write, such as a read-only file, is
            ' swallowed here, leaving the in-memory document changed while the file stays as it
            ' was.
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Falls back to 100. For example " 75 " is trimmed to "75" and returns 75. An empty element
    ''' makes Convert.ToDecimal("") throw a FormatException, and text such as "abc" does the same;
    ''' both are caught and return 100. A missing element skips the conversion and also returns 100.
    ''' </summary>
    Private Function GetDefaultDPAmount() As Decimal
        Dim DefaultDPAmount As Decimal = 100
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/DefaultDPAmount")
            If Not xmlNode Is Nothing Then
                DefaultDPAmount = Convert.ToDecimal(xmlNode.InnerText.Trim())
            End If
            Return DefaultDPAmount
        Catch
            Return DefaultDPAmount
        End Try
    End Function
    ''' <summary>
    ''' Writes the text exactly as passed, spaces included, under /Settings/General.
    ''' SaveGeneralSetting is the only caller.
    ''' </summary>
    Private Sub SetSqrOffClientType(ByVal SqrOffClientType As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/SqrOffClientType")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("SqrOffClientType")
                xmlElement.InnerText = SqrOffClientType
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/General")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = SqrOffClientType
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Surrounding whitespace in the file is dropped, so an element holding only spaces reads as
    ''' "", the same as a missing one.
    ''' </summary>
    Private Function GetSqrOffClientType() As String
        Dim SqrOffClientType As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/SqrOffClientType")
            If Not xmlNode Is Nothing Then
                SqrOffClientType = xmlNode.InnerText.Trim()
            End If
            Return SqrOffClientType
        Catch
            Return SqrOffClientType
        End Try
    End Function
    ''' <summary>
    ''' Stored under /Settings/General and written only through SaveGeneralSetting. The whole string
    ''' is one element's text, with no splitting done here.
    ''' </summary>
    Private Sub SetSqrOffRegions(ByVal SqrOffRegions As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/SqrOffRegions")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("SqrOffRegions")
                xmlElement.InnerText = SqrOffRegions
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/General")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = SqrOffRegions
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the trimmed text, or "" when the element is absent. A failure while querying the
    ''' document also yields "".
    ''' </summary>
    Private Function GetSqrOffRegions() As String
        Dim SqrOffRegions As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/SqrOffRegions")
            If Not xmlNode Is Nothing Then
                SqrOffRegions = xmlNode.InnerText.Trim()
            End If
            Return SqrOffRegions
        Catch
            Return SqrOffRegions
        End Try
    End Function
    ''' <summary>
    ''' Written alongside the other General values by SaveGeneralSetting. As with the other string
    ''' setters, Nothing or an empty string simply becomes empty element text.
    ''' </summary>
    Private Sub SetCreditRqstRegions(ByVal CreditRqstRegions As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/CreditRqstRegions")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("CreditRqstRegions")
                xmlElement.InnerText = CreditRqstRegions
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/General")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = CreditRqstRegions
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The parameter is a String, and SaveGeneralSetting passes the Boolean ExpiryQuery field,
    ''' which is converted implicitly to "True" or "False". The element name ExpriyQuery is the same
    ''' in the setter and the getter, so a hand-edited file has to use that spelling too.
    ''' </summary>
    Private Sub SetExpiryQuery(ByVal ExpiryQuery As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/ExpriyQuery")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("ExpriyQuery")
                xmlElement.InnerText = ExpiryQuery
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/General")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = ExpiryQuery
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Unlike the flag getters, this returns the raw trimmed text without converting it to Boolean,
    ''' so the conversion, and any failure, happens where SettingsLoad assigns the result to the
    ''' Boolean field.
    ''' </summary>
    Private Function GetExpiryQuery() As String
        Dim str As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/ExpriyQuery")
            If Not xmlNode Is Nothing Then
                str = xmlNode.InnerText.Trim()
            End If
            Return str
        Catch
            ' Assigning the Boolean False to the String gives "False". On the error path the
            ' caller therefore receives text that does convert back to a Boolean.
            str = False
            Return str
        End Try
    End Function
    ''' <summary>
    ''' Reads the General-section text trimmed. It returns "" when the element is absent, which
    ''' SettingsLoad stores as is.
    ''' </summary>
    Private Function GetCreditRqstRegions() As String
        Dim CreditRqstRegions As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/CreditRqstRegions")
            If Not xmlNode Is Nothing Then
                CreditRqstRegions = xmlNode.InnerText.Trim()
            End If
            Return CreditRqstRegions
        Catch
            Return CreditRqstRegions
        End Try
    End Function
    ''' <summary>
    ''' The lookup happens before Try, as in most of the setters below. If LoadSettings has never
    ''' run, m_xmlDoc is Nothing and the NullReferenceException reaches the caller instead of being
    ''' swallowed. The flag is stored as "True" or "False".
    ''' </summary>
    Private Sub SetReportingServer(ByVal ReportingServer As Boolean)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/ReportingServer")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("ReportingServer")
                xmlElement.InnerText = ReportingServer.ToString
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = ReportingServer.ToString
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Declared As String but built in a Boolean local, so the text goes through VB's implicit
    ''' conversion. "true" or "FALSE" in any letter case are accepted. Text that does not convert
    ''' throws, is caught, and gives False. The result always leaves as "True" or "False".
    ''' </summary>
    Private Function GetReportingServer() As String
        Dim ReportingServer As Boolean = False
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/ReportingServer")
            If Not xmlNode Is Nothing Then
                ReportingServer = xmlNode.InnerText.Trim()
            End If
            Return ReportingServer
        Catch
            Return ReportingServer
        End Try
    End Function
    ''' <summary>
    ''' Stores the text untrimmed while Getlocalserver trims. A field such as "db01 " is written
    ''' with its space, read back as "db01", and so compares as changed in every later SaveSettings
    ''' until the field itself is trimmed.
    ''' </summary>
    Private Sub Setlocalserver(ByVal localserver As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/localserver")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("localserver")
                xmlElement.InnerText = localserver
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = localserver
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Example: an element holding " db01 " yields "db01". A missing element, or m_xmlDoc being
    ''' Nothing, yields "".
    ''' </summary>
    Private Function Getlocalserver() As String
        Dim localserver As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/localserver")
            If Not xmlNode Is Nothing Then
                localserver = xmlNode.InnerText.Trim()
            End If
            Return localserver
        Catch
            Return localserver
        End Try
    End Function

    ''' <summary>
    ''' The five back-office getters read /Settings/BackOfficeConnection. A file created by
    ''' LoadSettings has that section, but an older file without it reads "" for all five.
    ''' </summary>
    Private Function Getbackoffice_server() As String
        Dim backoffice_server As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_server")
            If Not xmlNode Is Nothing Then
                backoffice_server = xmlNode.InnerText.Trim()
            End If
            Return backoffice_server
        Catch
            Return backoffice_server
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed user name or "". SaveSettings calls it before Setbackoffice_username, so
    ''' the comparison uses the text stored before this save.
    ''' </summary>
    Private Function Getbackoffice_username() As String
        Dim backoffice_username As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_username")
            If Not xmlNode Is Nothing Then
                backoffice_username = xmlNode.InnerText.Trim()
            End If
            Return backoffice_username
        Catch
            Return backoffice_username
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the other back-office getters: trimmed text, or "" when the element or
    ''' document is missing.
    ''' </summary>
    Private Function Getbackoffice_password() As String
        Dim backoffice_password As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_password")
            If Not xmlNode Is Nothing Then
                backoffice_password = xmlNode.InnerText.Trim()
            End If
            Return backoffice_password
        Catch
            Return backoffice_password
        End Try
    End Function

    ''' <summary>
    ''' Trimmed text of backoffice_dbname, or "" when there is none.
    ''' </summary>
    Private Function Getbackoffice_dbname() As String
        Dim backoffice_dbname As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_dbname")
            If Not xmlNode Is Nothing Then
                backoffice_dbname = xmlNode.InnerText.Trim()
            End If
            Return backoffice_dbname
        Catch
            Return backoffice_dbname
        End Try
    End Function

    ''' <summary>
    ''' The port is kept as text and never parsed here, so a value such as " 1433" simply comes back
    ''' as "1433".
    ''' </summary>
    Private Function Getbackoffice_port() As String
        Dim backoffice_port As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_port")
            If Not xmlNode Is Nothing Then
                backoffice_port = xmlNode.InnerText.Trim()
            End If
            Return backoffice_port
        Catch
            Return backoffice_port
        End Try
    End Function

    ''' <summary>
    ''' The sms getters query /Settings/Customize. A missing element gives "", which compares as
    ''' equal to a field that is still Nothing.
    ''' </summary>
    Private Function Getsms_user() As String
        Dim sms_user As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/sms_user")
            If Not xmlNode Is Nothing Then
                sms_user = xmlNode.InnerText.Trim()
            End If
            Return sms_user
        Catch
            Return sms_user
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored sms password text trimmed, or "".
    ''' </summary>
    Private Function Getsms_password() As String
        Dim sms_password As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/sms_password")
            If Not xmlNode Is Nothing Then
                sms_password = xmlNode.InnerText.Trim()
            End If
            Return sms_password
        Catch
            Return sms_password
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed sms sender text, or "" when it is absent.
    ''' </summary>
    Private Function Getsms_sender() As String
        Dim sms_sender As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/sms_sender")
            If Not xmlNode Is Nothing Then
                sms_sender = xmlNode.InnerText.Trim()
            End If
            Return sms_sender
        Catch
            Return sms_sender
        End Try
    End Function

    ''' <summary>
    ''' The URL is returned as trimmed text only, with no format check.
    ''' </summary>
    Private Function Getsms_url() As String
        Dim sms_url As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/sms_url")
            If Not xmlNode Is Nothing Then
                sms_url = xmlNode.InnerText.Trim()
            End If
            Return sms_url
        Catch
            Return sms_url
        End Try
    End Function

    ''' <summary>
    ''' Inside Try, so unlike the setters that look up their node before Try, a call before
    ''' LoadSettings is silently ignored here.
    ''' </summary>
    Private Sub SetlocalDataBase(ByVal localDataBase As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/localDataBase")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("localDataBase")
                xmlElement.InnerText = localDataBase
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = localDataBase
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Trimmed database name under DBConnection, or "" when it is absent.
    ''' </summary>
    Private Function GetlocalDataBase() As String
        Dim localDataBase As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/localDataBase")
            If Not xmlNode Is Nothing Then
                localDataBase = xmlNode.InnerText.Trim()
            End If
            Return localDataBase
        Catch
            Return localDataBase
        End Try
    End Function
    ''' <summary>
    ''' Writes the text as given into the file; no transformation is applied on either write or
    ''' read.
    ''' </summary>
    Private Sub Setlocalpassword(ByVal localpassword As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/localpassword")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("localpassword")
                xmlElement.InnerText = localpassword
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = localpassword
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the trimmed stored text, or "". SaveSettings compares this with the field before
    ''' writing.
    ''' </summary>
    Private Function Getlocalpassword() As String
        Dim localpassword As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/localpassword")
            If Not xmlNode Is Nothing Then
                localpassword = xmlNode.InnerText.Trim()
            End If
            Return localpassword
        Catch
            Return localpassword
        End Try
    End Function
    ''' <summary>
    ''' Writes the user id under DBConnection and saves the file.
    ''' </summary>
    Private Sub Setlocaluserid(ByVal localuserid As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/localuserid")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("localuserid")
                xmlElement.InnerText = localuserid
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = localuserid
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Trimmed text, or "" when missing. With a field that is still Nothing, the SaveSettings
    ''' comparison sees them as equal.
    ''' </summary>
    Private Function Getlocaluserid() As String
        Dim localuserid As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/localuserid")
            If Not xmlNode Is Nothing Then
                localuserid = xmlNode.InnerText.Trim()
            End If
            Return localuserid
        Catch
            Return localuserid
        End Try
    End Function
    ''' <summary>
    ''' Like the other DBConnection values, message is stored as element text under DBConnection and
    ''' takes part in SaveSettings' change check.
    ''' </summary>
    Private Sub Setmessage(ByVal message As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/message")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("message")
                xmlElement.InnerText = message
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = message
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the trimmed message text, or "" when it is absent.
    ''' </summary>
    Private Function Getmessage() As String
        Dim message As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/message")
            If Not xmlNode Is Nothing Then
                message = xmlNode.InnerText.Trim()
            End If
            Return message
        Catch
            Return message
        End Try
    End Function
    ''' <summary>
    ''' Stores the text as given; nothing here restricts which values DBType may hold.
    ''' </summary>
    Private Sub SetDBType(ByVal DBType As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/DBType")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("DBType")
                xmlElement.InnerText = DBType
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = DBType
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Trimmed DBType text, or "" when missing.
    ''' </summary>
    Private Function GetDBType() As String
        Dim DBType As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/DBType")
            If Not xmlNode Is Nothing Then
                DBType = xmlNode.InnerText.Trim()
            End If
            Return DBType
        Catch
            Return DBType
        End Try
    End Function
    ''' <summary>
    ''' The port is text on both sides, so anything, including non-digits, is stored unchanged. The
    ''' lookup is outside Try and throws to the caller if no document is loaded.
    ''' </summary>
    Private Sub SetPortNo(ByVal PortNo As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/PortNo")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("PortNo")
                xmlElement.InnerText = PortNo
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = PortNo
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed port text, or "".
    ''' </summary>
    Private Function GetPortNo() As String
        Dim PortNo As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/PortNo")
            If Not xmlNode Is Nothing Then
                PortNo = xmlNode.InnerText.Trim()
            End If
            Return PortNo
        Catch
            Return PortNo
        End Try
    End Function

    ''' <summary>
    ''' Appends under DBConnection when the element is new. The lookup outside Try means it throws
    ''' when called before LoadSettings.
    ''' </summary>
    Private Sub SetHistoricalIP(ByVal HistoricalIP As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistoricalIP")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("HistoricalIP")
                xmlElement.InnerText = HistoricalIP
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = HistoricalIP
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text of HistoricalIP, or "" when absent.
    ''' </summary>
    Private Function GetHistoricalIP() As String
        Dim HistoricalIP As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistoricalIP")
            If Not xmlNode Is Nothing Then
                HistoricalIP = xmlNode.InnerText.Trim()
            End If
            Return HistoricalIP
        Catch
            Return HistoricalIP
        End Try
    End Function

    ''' <summary>
    ''' Same update-or-append pattern under DBConnection, saving the file afterwards.
    ''' </summary>
    Private Sub SetHistUserName(ByVal HistUserName As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistUserName")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("HistUserName")
                xmlElement.InnerText = HistUserName
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = HistUserName
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed user name, or "".
    ''' </summary>
    Private Function GetHistUserName() As String
        Dim HistUserName As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistUserName")
            If Not xmlNode Is Nothing Then
                HistUserName = xmlNode.InnerText.Trim()
            End If
            Return HistUserName
        Catch
            Return HistUserName
        End Try
    End Function


    ''' <summary>
    ''' Stores the name in the DBConnection section and rewrites the file.
    ''' </summary>
    Private Sub SetHistDBName(ByVal HistDBName As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistDBName")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("HistDBName")
                xmlElement.InnerText = HistDBName
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = HistDBName
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed stored name, or "" when the element is missing.
    ''' </summary>
    Private Function GetHistDBName() As String
        Dim HistDBName As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistDBName")
            If Not xmlNode Is Nothing Then
                HistDBName = xmlNode.InnerText.Trim()
            End If
            Return HistDBName
        Catch
            Return HistDBName
        End Try
    End Function

    ''' <summary>
    ''' Writes the password text as given into the file.
    ''' </summary>
    Private Sub SetHistPassword(ByVal HistPassword As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistPassword")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("HistPassword")
                xmlElement.InnerText = HistPassword
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = HistPassword
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed text, or "".
    ''' </summary>
    Private Function GetHistPassword() As String
        Dim HistPassword As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistPassword")
            If Not xmlNode Is Nothing Then
                HistPassword = xmlNode.InnerText.Trim()
            End If
            Return HistPassword
        Catch
            Return HistPassword
        End Try
    End Function


    ''' <summary>
    ''' Port text for the second connection, stored unparsed.
    ''' </summary>
    Private Sub SetHistPortNo(ByVal HistPortNo As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistPortNo")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("HistPortNo")
                xmlElement.InnerText = HistPortNo
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = HistPortNo
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed port text, or "" when absent.
    ''' </summary>
    Private Function GetHistPortNo() As String
        Dim HistPortNo As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/HistPortNo")
            If Not xmlNode Is Nothing Then
                HistPortNo = xmlNode.InnerText.Trim()
            End If
            Return HistPortNo
        Catch
            Return HistPortNo
        End Try
    End Function

    ''' <summary>
    ''' The MDS values share the DBConnection section with the local and Hist ones, so they depend
    ''' on that section existing in the file.
    ''' </summary>
    Private Sub SetMDSServerIP(ByVal MDSServerIP As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/MDSServerIP")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("MDSServerIP")
                xmlElement.InnerText = MDSServerIP
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = MDSServerIP
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed stored text, or "".
    ''' </summary>
    Private Function GetMDSServerIP() As String
        Dim MDSServerIP As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/MDSServerIP")
            If Not xmlNode Is Nothing Then
                MDSServerIP = xmlNode.InnerText.Trim()
            End If
            Return MDSServerIP
        Catch
            Return MDSServerIP
        End Try
    End Function

    ''' <summary>
    ''' Update-or-append under DBConnection, then a full save.
    ''' </summary>
    Private Sub SetMDSUserName(ByVal MDSUserName As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/MDSUserName")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("MDSUserName")
                xmlElement.InnerText = MDSUserName
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = MDSUserName
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "" when missing.
    ''' </summary>
    Private Function GetMDSUserName() As String
        Dim MDSUserName As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/MDSUserName")
            If Not xmlNode Is Nothing Then
                MDSUserName = xmlNode.InnerText.Trim()
            End If
            Return MDSUserName
        Catch
            Return MDSUserName
        End Try
    End Function

    ''' <summary>
    ''' Stores the text as given under DBConnection.
    ''' </summary>
    Private Sub SetMDSPassword(ByVal MDSPassword As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/MDSPassword")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("MDSPassword")
                xmlElement.InnerText = MDSPassword
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = MDSPassword
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed stored password, or "".
    ''' </summary>
    Private Function GetMDSPassword() As String
        Dim MDSPassword As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/MDSPassword")
            If Not xmlNode Is Nothing Then
                MDSPassword = xmlNode.InnerText.Trim()
            End If
            Return MDSPassword
        Catch
            Return MDSPassword
        End Try
    End Function


    ''' <summary>
    ''' Writes MDSDBName under DBConnection and saves.
    ''' </summary>
    Private Sub SetMDSDBName(ByVal MDSDBName As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/MDSDBName")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("MDSDBName")
                xmlElement.InnerText = MDSDBName
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = MDSDBName
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "" when absent.
    ''' </summary>
    Private Function GetMDSDBName() As String
        Dim MDSDBName As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/MDSDBName")
            If Not xmlNode Is Nothing Then
                MDSDBName = xmlNode.InnerText.Trim()
            End If
            Return MDSDBName
        Catch
            Return MDSDBName
        End Try
    End Function


    ''' <summary>
    ''' Stored as plain text under DBConnection; SaveSettings counts changes to it.
    ''' </summary>
    Private Sub SetOMSTopic(ByVal OMSTopic As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/OMSTopic")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("OMSTopic")
                xmlElement.InnerText = OMSTopic
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = OMSTopic
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed topic text, or "".
    ''' </summary>
    Private Function GetOMSTopic() As String
        Dim OMSTopic As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/OMSTopic")
            If Not xmlNode Is Nothing Then
                OMSTopic = xmlNode.InnerText.Trim()
            End If
            Return OMSTopic
        Catch
            Return OMSTopic
        End Try
    End Function


    ''' <summary>
    ''' Same pattern as SetOMSTopic, for the element RMSTopicName.
    ''' </summary>
    Private Sub SetRMSTopicName(ByVal RMSTopicName As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/RMSTopicName")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("RMSTopicName")
                xmlElement.InnerText = RMSTopicName
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = RMSTopicName
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed topic text, or "" when it is missing.
    ''' </summary>
    Private Function GetRMSTopicName() As String
        Dim RMSTopicName As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/RMSTopicName")
            If Not xmlNode Is Nothing Then
                RMSTopicName = xmlNode.InnerText.Trim()
            End If
            Return RMSTopicName
        Catch
            Return RMSTopicName
        End Try
    End Function


    ''' <summary>
    ''' Stores the id as text; nothing checks that it is numeric.
    ''' </summary>
    Private Sub SetCompanyId(ByVal CompanyId As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/CompanyId")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("CompanyId")
                xmlElement.InnerText = CompanyId
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = CompanyId
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The fallback here is "1" rather than "". A missing element loads as "1", while an element
    ''' that exists but is empty loads as "". On a new file the field becomes "1", SaveSettings sees
    ''' "1" against "1" as unchanged, and it writes "1".
    ''' </summary>
    Private Function GetCompanyId() As String
        Dim CompanyId As String = "1"
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/CompanyId")
            If Not xmlNode Is Nothing Then
                CompanyId = xmlNode.InnerText.Trim()
            End If
            Return CompanyId
        Catch
            Return CompanyId
        End Try
    End Function


    ''' <summary>
    ''' Stores the Company text under DBConnection and saves the file.
    ''' </summary>
    Private Sub SetCompany(ByVal Company As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/Company")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("Company")
                xmlElement.InnerText = Company
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/DBConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = Company
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "" when absent.
    ''' </summary>
    Private Function GetCompany() As String
        Dim Company As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/DBConnection/Company")
            If Not xmlNode Is Nothing Then
                Company = xmlNode.InnerText.Trim()
            End If
            Return Company
        Catch
            Return Company
        End Try
    End Function

    ''' <summary>
    ''' Called twice by SaveSettings with the same value. Each call writes the same text and saves
    ''' the file again.
    ''' </summary>
    Private Sub Setbackoffice_server(ByVal backoffice_server As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_server")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("backoffice_server")
                xmlElement.InnerText = backoffice_server
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = backoffice_server
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same update-or-append pattern under BackOfficeConnection.
    ''' </summary>
    Private Sub Setbackoffice_username(ByVal backoffice_username As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_username")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("backoffice_username")
                xmlElement.InnerText = backoffice_username
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = backoffice_username
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the text as given. Because the lookup is outside Try, a missing document throws to
    ''' the caller.
    ''' </summary>
    Private Sub Setbackoffice_password(ByVal backoffice_password As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_password")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("backoffice_password")
                xmlElement.InnerText = backoffice_password
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = backoffice_password
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the database name under BackOfficeConnection.
    ''' </summary>
    Private Sub Setbackoffice_dbname(ByVal backoffice_dbname As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_dbname")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("backoffice_dbname")
                xmlElement.InnerText = backoffice_dbname
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = backoffice_dbname
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The port is kept as text, as in GetBackoffice_port.
    ''' </summary>
    Private Sub Setbackoffice_port(ByVal backoffice_port As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection/backoffice_port")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("backoffice_port")
                xmlElement.InnerText = backoffice_port
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/BackOfficeConnection")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = backoffice_port
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The sms setters append under /Settings/Customize, next to the popup flags.
    ''' </summary>
    Private Sub Setsms_user(ByVal sms_user As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/sms_user")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("sms_user")
                xmlElement.InnerText = sms_user
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/Customize")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = sms_user
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the text as given and saves the file.
    ''' </summary>
    Private Sub Setsms_password(ByVal sms_password As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/sms_password")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("sms_password")
                xmlElement.InnerText = sms_password
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/Customize")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = sms_password
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for sms_sender under Customize.
    ''' </summary>
    Private Sub Setsms_sender(ByVal sms_sender As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/sms_sender")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("sms_sender")
                xmlElement.InnerText = sms_sender
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/Customize")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = sms_sender
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stored as plain text; there is no URL validation here.
    ''' </summary>
    Private Sub Setsms_url(ByVal sms_url As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/sms_url")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("sms_url")
                xmlElement.InnerText = sms_url
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/Customize")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = sms_url
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Appends or updates /Settings/MailFileUpload/OutlookFlag. The text written is the OutlookFlag
    ''' field's ToString, "True" or "False".
    ''' </summary>
    Private Sub SetOutlookFlag(ByVal AdminMsgpopup As Boolean)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/OutlookFlag")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("OutlookFlag")
                xmlElement.InnerText = OutlookFlag.ToString
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = OutlookFlag.ToString
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Converts the stored text to Boolean and returns it as "True" or "False". Missing or
    ''' unconvertible text gives "False".
    ''' </summary>
    Private Function GetOutlookFlag() As String
        Dim OutlookFlag As Boolean = False
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/OutlookFlag")
            If Not xmlNode Is Nothing Then
                OutlookFlag = xmlNode.InnerText.Trim()
            End If
            Return OutlookFlag
        Catch
            Return OutlookFlag
        End Try

    End Function
    ''' <summary>
    ''' The MailFileUpload setters are written unconditionally by SaveSettings, and each one
    ''' rewrites the file.
    ''' </summary>
    Private Sub SetSmtpHost(ByVal SmtpHost As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/SmtpHost")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("SmtpHost")
                xmlElement.InnerText = SmtpHost
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = SmtpHost
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed host text, or "" when absent.
    ''' </summary>
    Private Function GetSmtpHost() As String
        Dim SmtpHost As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/SmtpHost")
            If Not xmlNode Is Nothing Then
                SmtpHost = xmlNode.InnerText.Trim()
            End If
            Return SmtpHost
        Catch
            Return SmtpHost
        End Try
    End Function
    ''' <summary>
    ''' Stores the whole list as one element's text with no splitting.
    ''' </summary>
    Private Sub SetReportMailIDs(ByVal ReportMailIDs As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/ReportMailIDs")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("ReportMailIDs")
                xmlElement.InnerText = ReportMailIDs
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = ReportMailIDs
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the list text trimmed at its ends only; separators inside it are left untouched.
    ''' </summary>
    Private Function GetReportMailIDs() As String
        Dim ReportMailIDs As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/ReportMailIDs")
            If Not xmlNode Is Nothing Then
                ReportMailIDs = xmlNode.InnerText.Trim()
            End If
            Return ReportMailIDs
        Catch
            Return ReportMailIDs
        End Try
    End Function
    ''' <summary>
    ''' Update-or-append under MailFileUpload.
    ''' </summary>
    Private Sub SetSendErrorTo(ByVal SendErrorTo As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/SendErrorTo")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("SendErrorTo")
                xmlElement.InnerText = SendErrorTo
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = SendErrorTo
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "".
    ''' </summary>
    Private Function GetSendErrorTo() As String
        Dim SendErrorTo As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/SendErrorTo")
            If Not xmlNode Is Nothing Then
                SendErrorTo = xmlNode.InnerText.Trim()
            End If
            Return SendErrorTo
        Catch
            Return SendErrorTo
        End Try
    End Function
    ''' <summary>
    ''' Same pattern for SendMailAddress.
    ''' </summary>
    Private Sub SetSendMailAddress(ByVal SendMailAddress As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/SendMailAddress")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("SendMailAddress")
                xmlElement.InnerText = SendMailAddress
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = SendMailAddress
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed address text, or "" when missing.
    ''' </summary>
    Private Function GetSendMailAddress() As String
        Dim SendMailAddress As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/SendMailAddress")
            If Not xmlNode Is Nothing Then
                SendMailAddress = xmlNode.InnerText.Trim()
            End If
            Return SendMailAddress
        Catch
            Return SendMailAddress
        End Try
    End Function
    ''' <summary>
    ''' Writes MailID under MailFileUpload.
    ''' </summary>
    Private Sub SetMailID(ByVal MailID As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/MailID")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("MailID")
                xmlElement.InnerText = MailID
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = MailID
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "".
    ''' </summary>
    Private Function GetMailID() As String
        Dim MailID As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/MailID")
            If Not xmlNode Is Nothing Then
                MailID = xmlNode.InnerText.Trim()
            End If
            Return MailID
        Catch
            Return MailID
        End Try
    End Function
    ''' <summary>
    ''' The element name PasssWord is spelled the same way here and in the getter, so values written
    ''' by one are found by the other.
    ''' </summary>
    Private Sub SetPasssWord(ByVal PasssWord As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/PasssWord")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("PasssWord")
                xmlElement.InnerText = PasssWord
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = PasssWord
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "" when absent.
    ''' </summary>
    Private Function GetPasssWord() As String
        Dim PasssWord As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/PasssWord")
            If Not xmlNode Is Nothing Then
                PasssWord = xmlNode.InnerText.Trim()
            End If
            Return PasssWord
        Catch
            Return PasssWord
        End Try
    End Function
    ''' <summary>
    ''' The path is stored as plain text and is not checked for existence.
    ''' </summary>
    Private Sub SetFileUploadPath(ByVal FileUploadPath As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/FileUploadPath")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("FileUploadPath")
                xmlElement.InnerText = FileUploadPath
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = FileUploadPath
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed path, or "".
    ''' </summary>
    Private Function GetFileUploadPath() As String
        Dim FileUploadPath As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/FileUploadPath")
            If Not xmlNode Is Nothing Then
                FileUploadPath = xmlNode.InnerText.Trim()
            End If
            Return FileUploadPath
        Catch
            Return FileUploadPath
        End Try
    End Function
    ''' <summary>
    ''' Stores the FTP path text under MailFileUpload.
    ''' </summary>
    Private Sub SetFTPUploadPath(ByVal FTPUploadPath As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/FTPUploadPath")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("FTPUploadPath")
                xmlElement.InnerText = FTPUploadPath
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = FTPUploadPath
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "" when missing.
    ''' </summary>
    Private Function GetFTPUploadPath() As String
        Dim FTPUploadPath As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/FTPUploadPath")
            If Not xmlNode Is Nothing Then
                FTPUploadPath = xmlNode.InnerText.Trim()
            End If
            Return FTPUploadPath
        Catch
            Return FTPUploadPath
        End Try
    End Function


    ''' <summary>
    ''' The FTP credentials sit in MailFileUpload even though SaveSettings writes them after the
    ''' Customize flags; the section comes from the path here, not from the call order.
    ''' </summary>
    Private Sub SetFTPPassword(ByVal FTPPassword As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/FTPPassword")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("FTPPassword")
                xmlElement.InnerText = FTPPassword
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = FTPPassword
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "".
    ''' </summary>
    Private Function GetFTPPassword() As String
        Dim FTPPassword As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/FTPPassword")
            If Not xmlNode Is Nothing Then
                FTPPassword = xmlNode.InnerText.Trim()
            End If
            Return FTPPassword
        Catch
            Return FTPPassword
        End Try
    End Function

    ''' <summary>
    ''' Writes the FTP user name under MailFileUpload.
    ''' </summary>
    Private Sub SetFTPUserName(ByVal FTPUserName As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/FTPUserName")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("FTPUserName")
                xmlElement.InnerText = FTPUserName
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = FTPUserName
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed text, or "" when absent.
    ''' </summary>
    Private Function GetFTPUserName() As String
        Dim FTPUserName As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/FTPUserName")
            If Not xmlNode Is Nothing Then
                FTPUserName = xmlNode.InnerText.Trim()
            End If
            Return FTPUserName
        Catch
            Return FTPUserName
        End Try
    End Function
    ''' <summary>
    ''' Stored as plain text under MailFileUpload.
    ''' </summary>
    Private Sub SetSymbolFileUpload(ByVal SymbolFileUpload As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/SymbolFileUpload")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("SymbolFileUpload")
                xmlElement.InnerText = SymbolFileUpload
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = SymbolFileUpload
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the trimmed text, or "".
    ''' </summary>
    Private Function GetSymbolFileUpload() As String
        Dim SymbolFileUpload As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/SymbolFileUpload")
            If Not xmlNode Is Nothing Then
                SymbolFileUpload = xmlNode.InnerText.Trim()
            End If
            Return SymbolFileUpload
        Catch
            Return SymbolFileUpload
        End Try
    End Function
    ''' <summary>
    ''' The element name MessageingIP is spelled the same way in the getter and setter.
    ''' </summary>
    Private Sub SetMessageingIP(ByVal MessageingIP As String)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/MessageingIP")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("MessageingIP")
                xmlElement.InnerText = MessageingIP
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = MessageingIP
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Trimmed text, or "" when missing.
    ''' </summary>
    Private Function GetMessageingIP() As String
        Dim MessageingIP As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/MailFileUpload/MessageingIP")
            If Not xmlNode Is Nothing Then
                MessageingIP = xmlNode.InnerText.Trim()
            End If
            Return MessageingIP
        Catch
            Return MessageingIP
        End Try
    End Function
    ''' <summary>
    ''' The popup flags are written as Boolean.ToString, that is "True" or "False", which the
    ''' matching getters convert back.
    ''' </summary>
    Private Sub SetCreditRequestpopup(ByVal CreditRequestpopup As Boolean)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/CreditRequestpopup")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("CreditRequestpopup")
                xmlElement.InnerText = CreditRequestpopup.ToString
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/Customize")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = CreditRequestpopup.ToString
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Any text that does not convert to Boolean, including an empty element, is caught and gives
    ''' "False".
    ''' </summary>
    Private Function GetCreditRequestpopup() As String
        Dim CreditRequestpopup As Boolean = False
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/CreditRequestpopup")
            If Not xmlNode Is Nothing Then
                CreditRequestpopup = xmlNode.InnerText.Trim()
            End If
            Return CreditRequestpopup
        Catch
            Return CreditRequestpopup
        End Try
    End Function

    ''' <summary>
    ''' Same flag pattern, for OrdMsgpopup under Customize.
    ''' </summary>
    Private Sub SetOrdMsgpopup(ByVal OrdMsgpopup As Boolean)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/OrdMsgpopup")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("OrdMsgpopup")
                xmlElement.InnerText = OrdMsgpopup.ToString
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/Customize")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = OrdMsgpopup.ToString
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns "True" or "False", with "False" for missing or unconvertible text.
    ''' </summary>
    Private Function GetOrdMsgpopup() As String
        Dim OrdMsgpopup As Boolean = False
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/OrdMsgpopup")
            If Not xmlNode Is Nothing Then
                OrdMsgpopup = xmlNode.InnerText.Trim()
            End If
            Return OrdMsgpopup
        Catch
            Return OrdMsgpopup
        End Try
    End Function

    ''' <summary>
    ''' Writes the AdminMsgpopup flag text under Customize and saves.
    ''' </summary>
    Private Sub SetAdminMsgpopup(ByVal AdminMsgpopup As Boolean)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/AdminMsgpopup")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("AdminMsgpopup")
                xmlElement.InnerText = AdminMsgpopup.ToString
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/Customize")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = AdminMsgpopup.ToString
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same conversion as the other popup getters, falling back to False.
    ''' </summary>
    Private Function GetAdminMsgpopup() As String
        Dim AdminMsgpopup As Boolean = False
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/AdminMsgpopup")
            If Not xmlNode Is Nothing Then
                AdminMsgpopup = xmlNode.InnerText.Trim()
            End If
            Return AdminMsgpopup
        Catch
            Return AdminMsgpopup
        End Try
    End Function

    ''' <summary>
    ''' Stores AuthMsgpopup as "True" or "False".
    ''' </summary>
    Private Sub SetAuthMsgpopup(ByVal AuthMsgpopup As Boolean)
        Dim xmlNode, xmlParent As XmlNode
        xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/AuthMsgpopup")
        Try
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("AuthMsgpopup")
                xmlElement.InnerText = AuthMsgpopup.ToString
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/Customize")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = AuthMsgpopup.ToString
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns "False" unless the stored text converts to True.
    ''' </summary>
    Private Function GetAuthMsgpopup() As String
        Dim AuthMsgpopup As Boolean = False
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/Customize/AuthMsgpopup")
            If Not xmlNode Is Nothing Then
                AuthMsgpopup = xmlNode.InnerText.Trim()
            End If
            Return AuthMsgpopup
        Catch
            Return AuthMsgpopup
        End Try
    End Function
    ''' <summary>
    ''' Inside Try, so calling it before LoadSettings changes nothing and raises nothing.
    ''' </summary>
    Private Sub SetAdminMsgClients(ByVal AdminMsgClients As String)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/AdminMsgClients")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("AdminMsgClients")
                xmlElement.InnerText = AdminMsgClients
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/General")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = AdminMsgClients
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Trimmed General-section text, or "" when absent.
    ''' </summary>
    Private Function GetAdminMsgClients() As String
        Dim AdminMsgClients As String = ""
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/AdminMsgClients")
            If Not xmlNode Is Nothing Then
                AdminMsgClients = xmlNode.InnerText.Trim()
            End If
            Return AdminMsgClients
        Catch
            Return AdminMsgClients
        End Try
    End Function
    ''' <summary>
    ''' Like the other flag getters, returns the stored flag as "True" or "False"; when the element
    ''' is missing or its text is not a Boolean, "True", the field's default.
    ''' </summary>
    Private Function GetTeminalAlert() As String
        Dim TeminalAlert As Boolean = True
        Try
            Dim xmlNode As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/TeminalAlert")
            If Not xmlNode Is Nothing Then
                TeminalAlert = xmlNode.InnerText.Trim()
            End If
            Return TeminalAlert
        Catch
            Return TeminalAlert
        End Try
    End Function

    ''' <summary>
    ''' Written only by SaveGeneralSetting. Creating the element on first save turns the getter's
    ''' True fallback into an explicit stored value.
    ''' </summary>
    Private Sub SetTeminalAlert(ByVal TeminalAlert As Boolean)
        Try
            Dim xmlNode, xmlParent As XmlNode
            xmlNode = m_xmlDoc.SelectSingleNode("/Settings/General/TeminalAlert")
            If xmlNode Is Nothing Then
                Dim xmlElement As XmlElement
                xmlElement = m_xmlDoc.CreateElement("TeminalAlert")
                xmlElement.InnerText = TeminalAlert.ToString
                xmlParent = m_xmlDoc.SelectSingleNode("/Settings/General")
                xmlParent.AppendChild(xmlElement)
            Else
                xmlNode.InnerText = TeminalAlert.ToString
            End If
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns True when any DBConnection, BackOfficeConnection or sms value differs from what is
    ''' stored. Each check runs before its write, so it compares against the file as it was when
    ''' this save began. MailFileUpload values, popup flags, OutlookFlag and the FTP fields are
    ''' written without being counted, and General values are not written here at all.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        Dim Result As Boolean = False

        ' A stored "True" against the field True counts as unchanged. When the element is missing
        ' the getter gives "False", so a True field counts as a change.
        If GetReportingServer() <> ReportingServer Then
            Result = True
        End If

        ' This is also the first setter that looks up its node outside Try, so calling
        ' SaveSettings before LoadSettings throws here.
        SetReportingServer(ReportingServer)

        ' Example: the file holds "db01" and the field is "db02", so the comparison differs and
        ' Result becomes True; the write just below then stores "db02". A field still Nothing
        ' against a missing element compares equal, because VB treats Nothing as "" in string
        ' comparisons.
        If Getlocalserver() <> localserver Then
            Result = True
        End If

        Setlocalserver(localserver)

        If GetlocalDataBase() <> localDataBase Then
            Result = True
        End If

        SetlocalDataBase(localDataBase)


        If Getlocaluserid() <> localuserid Then
            Result = True
        End If

        Setlocaluserid(localuserid)


        If Getlocalpassword() <> localpassword Then
            Result = True
        End If

        Setlocalpassword(localpassword)


        If Getmessage() <> message Then
            Result = True
        End If

        Setmessage(message)


        If GetDBType() <> DBType Then
            Result = True
        End If

        SetDBType(DBType)


        If GetPortNo() <> PortNo Then
            Result = True
        End If

        SetPortNo(PortNo)


        If GetHistoricalIP() <> HistoricalIP Then
            Result = True
        End If

        SetHistoricalIP(HistoricalIP)


        If GetHistUserName() <> HistUserName Then
            Result = True
        End If

        SetHistUserName(HistUserName)


        If GetHistPassword() <> HistPassword Then
            Result = True
        End If

        SetHistPassword(HistPassword)


        If GetHistDBName() <> HistDBName Then
            Result = True
        End If

        SetHistDBName(HistDBName)


        If GetHistPortNo() <> HistPortNo Then
            Result = True
        End If

        SetHistPortNo(HistPortNo)

        ' MDS

        If GetMDSServerIP() <> MDSServerIP Then
            Result = True
        End If

        SetMDSServerIP(MDSServerIP)


        If GetMDSUserName() <> MDSUserName Then
            Result = True
        End If

        SetMDSUserName(MDSUserName)


        If GetMDSPassword() <> MDSPassword Then
            Result = True
        End If

        SetMDSPassword(MDSPassword)


        If GetMDSDBName() <> MDSDBName Then
            Result = True
        End If

        SetMDSDBName(MDSDBName)


        ' OMS
        If GetOMSTopic() <> OMSTopic Then
            Result = True
        End If

        SetOMSTopic(OMSTopic)

        ' RMS

        If GetRMSTopicName() <> RMSTopicName Then
            Result = True
        End If

        SetRMSTopicName(RMSTopicName)

        ' On a file without the element the getter returns "1", so a field of "1" counts as
        ' unchanged even though the element is only created by the write below.
        If GetCompanyId() <> CompanyId Then
            Result = True
        End If

        SetCompanyId(CompanyId)

        If GetCompany() <> Company Then
            Result = True
        End If

        SetCompany(Company)

        ' backoffice
        If Getbackoffice_server() <> backoffice_server Then
            Result = True
        End If
        Setbackoffice_server(backoffice_server)

        If Getbackoffice_username() <> backoffice_username Then
            Result = True
        End If
        Setbackoffice_username(backoffice_username)

        If Getbackoffice_password() <> backoffice_password Then
            Result = True
        End If
        Setbackoffice_password(backoffice_password)

        If Getbackoffice_dbname() <> backoffice_dbname Then
            Result = True
        End If
        Setbackoffice_dbname(backoffice_dbname)

        ' The back-office port is compared here but written only after the sms checks. None of
        ' those checks reads it, so the result is the same.
        If Getbackoffice_port() <> backoffice_port Then
            Result = True
        End If

        ' sms
        If Getsms_user() <> sms_user Then
            Result = True
        End If
        If Getsms_password() <> sms_password Then
            Result = True
        End If
        If Getsms_sender() <> sms_sender Then
            Result = True
        End If
        If Getsms_url() <> sms_url Then
            Result = True
        End If

        Setbackoffice_port(backoffice_port)

        'MailFileUpload
        SetSmtpHost(SmtpHost)
        SetReportMailIDs(ReportMailIDs)
        SetSendErrorTo(SendErrorTo)
        SetSendMailAddress(SendMailAddress)
        SetMailID(MailID)
        SetPasssWord(PasssWord)
        SetFileUploadPath(FileUploadPath)
        SetFTPUploadPath(FTPUploadPath)
        SetSymbolFileUpload(SymbolFileUpload)
        SetMessageingIP(MessageingIP)


        'Customize
        SetCreditRequestpopup(CreditRequestpopup)
        SetOrdMsgpopup(OrdMsgpopup)
        SetAdminMsgpopup(AdminMsgpopup)
        SetAuthMsgpopup(AuthMsgpopup)

        SetFTPUserName(FTPUserName)
        SetFTPPassword(FTPPassword)
        SetOutlookFlag(OutlookFlag)
        ' backoffice
        Setbackoffice_server(backoffice_server)

        Setbackoffice_username(backoffice_username)

        Setbackoffice_password(backoffice_password)

        Setbackoffice_dbname(backoffice_dbname)

        Setbackoffice_port(backoffice_port)

        ' sms
        Setsms_user(sms_user)

        Setsms_password(sms_password)

        Setsms_sender(sms_sender)

        Setsms_url(sms_url)
        ' Result reflects only the compared sections, and only the state before this call; it says
        ' nothing about whether each write reached the disk, since setter failures are swallowed.
        Return Result
    End Function

    ''' <summary>
    ''' Writes the seven General values with no change check and no return value. Each setter saves
    ''' the file, so the file is rewritten once per value. Before LoadSettings every call here is
    ''' inside its own Try, so nothing happens and nothing throws.
    ''' </summary>
    Public Sub SaveGeneralSetting()
        SetSqrOffClientType(SqrOffClientType)
        SetSqrOffRegions(SqrOffRegions)
        SetCreditRqstRegions(CreditRqstRegions)
        SetAdminMsgClients(AdminMsgClients)
        ' The amount is written with the current culture's number format, the same format
        ' GetDefaultDPAmount parses with.
        SetDefaultDPAmount(DefaultDPAmount)
        SetExpiryQuery(ExpiryQuery)
        ' Stored as "True" or "False", which GetTeminalAlert reads back.
        SetTeminalAlert(TeminalAlert)
    End Sub
    ''' <summary>
    ''' Copies the stored values into the fields in a fixed order. The getters catch their own
    ''' errors, so anything that escapes comes from converting a getter's text into a field type.
    ''' One failure stops all remaining assignments and is logged.
    ''' </summary>
    Private Sub SettingsLoad()
        Try
            ' The getter's "True" or "False" text converts back into the Boolean field here.
            ReportingServer = GetReportingServer()
            localserver = Getlocalserver()
            localDataBase = GetlocalDataBase()
            localuserid = Getlocaluserid()
            localpassword = Getlocalpassword()
            message = Getmessage()
            DBType = GetDBType()
            PortNo = GetPortNo()
            HistoricalIP = GetHistoricalIP()
            HistUserName = GetHistUserName()
            HistPassword = GetHistPassword()
            HistDBName = GetHistDBName()
            HistPortNo = GetHistPortNo()
            MDSServerIP = GetMDSServerIP()
            MDSUserName = GetMDSUserName()
            MDSPassword = GetMDSPassword()
            MDSDBName = GetMDSDBName()
            OMSTopic = GetOMSTopic()
            RMSTopicName = GetRMSTopicName()
            ' Gives "1" when the element is missing, unlike the "" fallback of the other text
            ' fields.
            CompanyId = GetCompanyId()
            Company = GetCompany()

            SmtpHost = GetSmtpHost()
            ReportMailIDs = GetReportMailIDs()
            SendErrorTo = GetSendErrorTo()
            SendMailAddress = GetSendMailAddress()
            MailID = GetMailID()
            PasssWord = GetPasssWord()
            FileUploadPath = GetFileUploadPath()
            FTPUploadPath = GetFTPUploadPath()
            SymbolFileUpload = GetSymbolFileUpload()
            MessageingIP = GetMessageingIP()

            ' The flag getters return "True" or "False", so these conversions to Boolean cannot
            ' fail.
            CreditRequestpopup = GetCreditRequestpopup()
            OrdMsgpopup = GetOrdMsgpopup()
            AdminMsgpopup = GetAdminMsgpopup()
            AuthMsgpopup = GetAuthMsgpopup()
            FTPPassword = GetFTPPassword()
            FTPUserName = GetFTPUserName()
            OutlookFlag = GetOutlookFlag()
            SqrOffClientType = GetSqrOffClientType()
            SqrOffRegions = GetSqrOffRegions()
            CreditRqstRegions = GetCreditRqstRegions()
            ' Gets a Decimal directly, so no text conversion happens at this assignment.
            DefaultDPAmount = GetDefaultDPAmount()
            AdminMsgClients = GetAdminMsgClients()
            ' ExpiryQuery receives the raw element text rather than a converted Boolean. Text that
            ' does not convert to Boolean throws here and ends the load; this includes the empty
            ' string returned for a missing element. TeminalAlert receives "True" or "False" (True
            ' for a missing element).
            ExpiryQuery = GetExpiryQuery()
            TeminalAlert = GetTeminalAlert()

            ' Reached only when the ExpiryQuery conversion above succeeds. On a freshly created
            ' file that conversion fails, so the back-office and sms fields keep their previous
            ' values, Nothing on a first load, and TeminalAlert keeps its initializer.
            backoffice_server = Getbackoffice_server()
            backoffice_username = Getbackoffice_username()
            backoffice_password = Getbackoffice_password()
            backoffice_dbname = Getbackoffice_dbname()
            backoffice_port = Getbackoffice_port()

            sms_user = Getsms_user()
            sms_password = Getsms_password()
            sms_sender = Getsms_sender()
            sms_url = Getsms_url()

        Catch ex As Exception
            ' Only the exception message is logged. The fields assigned before the failure keep
            ' their new values and the rest keep their old ones.
            pLogger.WriteLine(LogType.Error, "Error in SettingsLoad():" & ex.Message)

        End Try

    End Sub


End Class
