' Holds four pieces of a trading client's setup: a get/set message object, a generic dictionary
' that can be written to and read from XML, a reader/writer for order topics, and a per-session
' settings holder. Building a Connection runs the order-topic cycle. Its field initialisers first
' create an empty topic dictionary and a SettingsReader. The constructor then has the reader load
' OrderTopics.xml into a DataSet, turn its FLIP and ONLINE tables into six-entry topic lists (or
' use built-in defaults), and write those lists straight back to the same file. The DataSet field
' inside SettingsReader is the state shared between loading and saving.
Imports System.Xml
Imports System.Xml.Serialization

''' <summary>
''' A flat holder for message fields with a get/set pair for each. It has no validation, so any
''' value, including Nothing, is stored as given.
''' </summary>
Public Class OMSMsgDTO
    Private MessageType As String
    Private TableName As String
    Private UserCode As String
    Private VenueCode As String
    Private SendTopic As String
    Private LogoutMessage As String
    Private NewPassword As String
    Private NewTransactionPassword As String
    Private VenueScripCode As String
    Private InvalidLogin As Integer
    Private Status As Boolean
    Private Activate As String
    Private ClientTypesDeniedForTrade As String
    Private AllowShorting As String
    Private MarginEnabled As String
    Private AddBrokerMGN As String
    Private TotalMGN As String
    Private AddMgnLong As String
    Private AddMgnShort As String
    Private SpecialCashMgnLong As String
    Private ClientType As String
    Private SpecialCashMgnShort As String
    Private DlvMargin As String
    Private Deposit As String
    Private Withdraw As String
    Private FaoDeposit As String
    Private FaoWithdraw As String
    Private CompanyID As Integer
    Private ErrorCategory As Integer
    Private ErrorCode As Integer
    Private Message As String
    Private ISIN As String
    Private MinimumOrderValue As String
    Private MaximumOrderValue As String
    Private ExpLimit As String
    Private PasswordExpiryDate As Date
    Private GProxyFlag As Integer
    Private OrderPermission As String
    Private Misc4 As String
    Private CashByBank As String
    Private Ffm As Integer
    Private CrFactor As Decimal
    Private SpanRequired As Integer
    Private ScripMGN As Decimal
    Private VarMGN As Decimal
    ''' <summary>
    ''' These four fields are Public, unlike the rest, so callers can change them directly as well
    ''' as through their accessors.
    ''' </summary>
    Public BTSTAllowed As Integer
    Public MgnFundingAllowed As Integer
    Public FAOIntradayAllowed As Integer
    Public Squareoff As Integer
    Private ClosingRate As Decimal
    Private OfflineOrdSndMode As Integer
    Private OmsStatus As Integer
    Private admincashdeposit As String
    Private admincashwithdraw As String
    Private adminmargindeposit As String
    Private adminmarginwithdraw As String
    Private adminBTSTdeposit As String
    Private adminBTSTwithdraw As String
    Private adminFAOnormaldeposit As String
    Private adminFAOnormalWithdraw As String
    Private adminIntradaywithdraw As String
    Private adminIntradaydeposit As String
    Private BankCashWithdraw As String
    Private BankCashDeposit As String
    Private Bank As String
    Private adminMTFwithdraw As String
    Private adminMTFdeposit As String
    Private adminMFdeposit As String
    Private adminMFwithdraw As String
    Private StartTime As String
    Private EndTime As String
    Private OfflineOrdSendTime As String
    Private AllowOtherSession As Integer
    Private MarketPhase As Integer
    Private SessionEndTime As String

    ''' <summary>
    ''' Fields are not initialised here, so until they are set, strings are Nothing, numbers are
    ''' zero, Status is False and PasswordExpiryDate holds Date's default value.
    ''' </summary>
    Sub New()

    End Sub

    Public Function getClosingRate() As Decimal
        Return ClosingRate
    End Function
    Public Sub setClosingRate(ByVal ClosingRate As Decimal)
        Me.ClosingRate = ClosingRate
    End Sub
    Public Sub setMessageType(ByVal MessageType As String)
        Me.MessageType = MessageType
    End Sub
    Public Function getMessageType() As String
        Return MessageType
    End Function
    Public Sub setMinimumOrderValue(ByVal MinimumOrderValue As String)
        Me.MinimumOrderValue = MinimumOrderValue
    End Sub
    Public Function getMinimumOrderValue() As String
        Return MinimumOrderValue
    End Function
    Public Sub setMaximumOrderValue(ByVal MaximumOrderValue As String)
        Me.MaximumOrderValue = MaximumOrderValue
    End Sub
    Public Function getMaximumOrderValue() As String
        Return MaximumOrderValue
    End Function
    Public Sub setExpLimit(ByVal ExpLimit As String)
        Me.ExpLimit = ExpLimit
    End Sub
    Public Function getExpLimit() As String
        Return ExpLimit
    End Function
    Public Function getBankCashWithdraw() As String
        Return BankCashWithdraw
    End Function
    ''' <summary>
    ''' The parameter named Withdraw hides the Withdraw field inside this method, so only
    ''' BankCashWithdraw changes and the Withdraw field keeps its value.
    ''' </summary>
    Public Sub setBankCashWithdraw(ByVal Withdraw As String)
        BankCashWithdraw = Withdraw
    End Sub
    Public Function getBankCashDeposit() As String
        Return BankCashDeposit
    End Function
    ''' <summary>
    ''' As in setBankCashWithdraw, the parameter hides the Deposit field, so only BankCashDeposit is
    ''' written.
    ''' </summary>
    Public Sub setBankCashDeposit(ByVal Deposit As String)
        BankCashDeposit = Deposit
    End Sub
    Public Function getBank() As String
        Return Bank
    End Function
    Public Sub setBank(ByVal msg As String)
        Bank = msg
    End Sub
    Public Sub setTableName(ByVal TableName As String)
        Me.TableName = TableName
    End Sub
    Public Function getTableName() As String
        Return TableName
    End Function
    Public Sub setStartTime(ByVal StartTime As String)
        Me.StartTime = StartTime
    End Sub
    Public Function getStartTime() As String
        Return StartTime
    End Function
    Public Sub setEndTime(ByVal EndTime As String)
        Me.EndTime = EndTime
    End Sub
    Public Function getEndTime() As String
        Return EndTime
    End Function
    Public Sub setOfflineOrdSendTime(ByVal OfflineOrdSendTime As String)
        Me.OfflineOrdSendTime = OfflineOrdSendTime
    End Sub
    Public Function getOfflineOrdSendTime() As String
        Return OfflineOrdSendTime
    End Function
    Public Sub setAllowOtherSession(ByVal AllowOtherSession As Integer)
        Me.AllowOtherSession = AllowOtherSession
    End Sub
    Public Function getAllowOtherSession() As Integer
        Return AllowOtherSession
    End Function
    Public Sub setMarketPhase(ByVal MarketPhase As Integer)
        Me.MarketPhase = MarketPhase
    End Sub
    Public Function getMarketPhase() As Integer
        Return MarketPhase
    End Function
    Public Function getPasswordExpiryDate() As Date
        Return PasswordExpiryDate
    End Function
    ''' <summary>
    ''' Visual Basic ignores case in names, so userCode and UserCode are the same identifier here.
    ''' Me. is what makes the assignment reach the field; without it the parameter would be assigned
    ''' to itself.
    ''' </summary>
    Public Sub setUserCode(ByVal userCode As String)
        Me.UserCode = userCode
    End Sub
    Public Function getUserCode() As String
        Return UserCode
    End Function
    Public Sub setVenueCode(ByVal VenueCode As String)
        Me.VenueCode = VenueCode
    End Sub
    Public Function getVenueCode() As String
        Return VenueCode
    End Function
    Public Sub setSendTopic(ByVal SendTopic As String)
        Me.SendTopic = SendTopic
    End Sub
    Public Function getSendTopic() As String
        Return SendTopic
    End Function
    Public Sub setLogoutMessage(ByVal LogoutMessage As String)
        Me.LogoutMessage = LogoutMessage
    End Sub
    Public Function getLogoutMessage() As String
        Return LogoutMessage
    End Function
    Public Sub setNewPassword(ByVal NewPassword As String)
        Me.NewPassword = NewPassword
    End Sub
    Public Function getNewPassword() As String
        Return NewPassword
    End Function
    Public Sub setVenueScripCode(ByVal VenueScripCode As String)
        Me.VenueScripCode = VenueScripCode
    End Sub
    Public Function getVenueScripCode() As String
        Return VenueScripCode
    End Function
    Public Sub setInvalidLogin(ByVal InvalidLogin As Integer)
        Me.InvalidLogin = InvalidLogin
    End Sub
    Public Function getInvalidLogin() As Integer
        Return InvalidLogin
    End Function
    Public Sub setStatus(ByVal Status As Boolean)
        Me.Status = Status
    End Sub
    Public Function getStatus() As Boolean
        Return Status
    End Function
    Public Sub setActivate(ByVal Activate As String)
        Me.Activate = Activate
    End Sub
    Public Function getActivate() As String
        Return Activate
    End Function
    Public Sub setClientTypesDeniedForTrade(ByVal ClientTypesDeniedForTrade As String)
        Me.ClientTypesDeniedForTrade = ClientTypesDeniedForTrade
    End Sub
    Public Function getClientTypesDeniedForTrade() As String
        Return ClientTypesDeniedForTrade
    End Function
    Public Sub setAllowShorting(ByVal AllowShorting As String)
        Me.AllowShorting = AllowShorting
    End Sub
    Public Function getAllowShorting() As String
        Return AllowShorting
    End Function
    Public Sub setMarginEnabled(ByVal MarginEnabled As String)
        Me.MarginEnabled = MarginEnabled
    End Sub
    Public Function getMarginEnabled() As String
        Return MarginEnabled
    End Function
    Public Sub setAddBrokerMGN(ByVal AddBrokerMGN As String)
        Me.AddBrokerMGN = AddBrokerMGN
    End Sub
    Public Function getAddBrokerMGN() As String
        Return AddBrokerMGN
    End Function
    ''' <summary>
    ''' TotalMgn in the method names and the TotalMGN field differ only in case, which Visual Basic
    ''' treats as the same name. Me. is again needed to reach the field.
    ''' </summary>
    Public Sub setTotalMgn(ByVal TotalMGN As String)
        Me.TotalMGN = TotalMGN
    End Sub
    Public Function getTotalMgn() As String
        Return TotalMGN
    End Function
    Public Sub setAddMgnLong(ByVal AddMgnLong As String)
        Me.AddMgnLong = AddMgnLong
    End Sub
    Public Function getAddMgnLong() As String
        Return AddMgnLong
    End Function
    Public Sub setClientType(ByVal ClientType As String)
        Me.ClientType = ClientType
    End Sub
    Public Function getClientType() As String
        Return ClientType
    End Function
    Public Sub setAddMgnShort(ByVal AddMgnShort As String)
        Me.AddMgnShort = AddMgnShort
    End Sub
    Public Function getAddMgnShort() As String
        Return AddMgnShort
    End Function
    Public Sub setSpecialCashMgnLong(ByVal SpecialCashMgnLong As String)
        Me.SpecialCashMgnLong = SpecialCashMgnLong
    End Sub
    Public Function getSpecialCashMgnLong() As String
        Return SpecialCashMgnLong
    End Function
    Public Sub setSpecialCashMgnShort(ByVal SpecialCashMgnShort As String)
        Me.SpecialCashMgnShort = SpecialCashMgnShort
    End Sub
    Public Function getSpecialCashMgnShort() As String
        Return SpecialCashMgnShort
    End Function
    Public Sub setDlvMargin(ByVal DlvMargin As String)
        Me.DlvMargin = DlvMargin
    End Sub
    Public Function getDlvMargin() As String
        Return DlvMargin
    End Function
    Public Sub setDeposit(ByVal Deposit As String)
        Me.Deposit = Deposit
    End Sub
    Public Function getDeposit() As String
        Return Deposit
    End Function
    Public Sub setWithdraw(ByVal Withdraw As String)
        Me.Withdraw = Withdraw
    End Sub
    Public Function getWithdraw() As String
        Return Withdraw
    End Function
    Public Sub setFaoDeposit(ByVal FaoDeposit As String)
        Me.FaoDeposit = FaoDeposit
    End Sub
    Public Function getFaoDeposit() As String
        Return FaoDeposit
    End Function
    Public Sub setFaoWithdraw(ByVal FaoWithdraw As String)
        Me.FaoWithdraw = FaoWithdraw
    End Sub
    Public Function getFaoWithdraw() As String
        Return FaoWithdraw
    End Function
    Public Sub setCompanyID(ByVal CompanyID As Integer)
        Me.CompanyID = CompanyID
    End Sub
    Public Function getCompanyID() As Integer
        Return CompanyID
    End Function
    Public Sub setErrorCategory(ByVal errorCategory As Integer)
        Me.ErrorCategory = errorCategory
    End Sub
    Public Function getErrorCategory() As Integer
        Return ErrorCategory
    End Function
    Public Sub setErrorCode(ByVal errorCode As Integer)
        Me.ErrorCode = errorCode
    End Sub
    Public Function getErrorCode() As Integer
        Return ErrorCode
    End Function
    Public Sub setMessage(ByVal Message As String)
        Me.Message = Message
    End Sub
    ''' <summary>
    ''' Me.Message and plain Message name the same field here, because this getter has no parameter
    ''' that hides it.
    ''' </summary>
    Public Function getMessage() As String
        Return Me.Message
    End Function
    Public Sub setISIN(ByVal ISIN As String)
        Me.ISIN = ISIN
    End Sub
    Public Function getISIN() As String
        Return ISIN
    End Function
    Public Sub setGProxyFlag(ByVal GProxyFlag As Integer)
        Me.GProxyFlag = GProxyFlag
    End Sub
    Public Function getGProxyFlag() As Integer
        Return GProxyFlag
    End Function
    Public Sub setOrderPermission(ByVal OrderPermission As String)
        Me.OrderPermission = OrderPermission
    End Sub
    Public Function getOrderPermission() As String
        Return OrderPermission
    End Function
    Public Sub setMisc4(ByVal Misc4 As String)
        Me.Misc4 = Misc4
    End Sub
    Public Function getMisc4() As String
        Return Misc4
    End Function
    Public Sub setCashByBank(ByVal CashByBank As String)
        Me.CashByBank = CashByBank
    End Sub
    Public Function getCashByBank() As String
        Return CashByBank
    End Function
    Public Function getFfm() As Integer
        Return Ffm
    End Function
    Public Sub setFfm(ByVal Ffm As Integer)
        Me.Ffm = Ffm
    End Sub
    Public Function getCrFactor() As Decimal
        Return CrFactor
    End Function
    Public Sub setCrFactor(ByVal CrFactor As Decimal)
        Me.CrFactor = CrFactor
    End Sub
    Public Function getSpanRequired() As Integer
        Return SpanRequired
    End Function
    Public Sub setSpanRequired(ByVal SpanRequired As Integer)
        Me.SpanRequired = SpanRequired
    End Sub
    Public Function getScripMGN() As Decimal
        Return ScripMGN
    End Function
    Public Sub setScripMGN(ByVal ScripMGN As Decimal)
        Me.ScripMGN = ScripMGN
    End Sub
    Public Function getVarMGN() As Decimal
        Return VarMGN
    End Function
    Public Sub setVarMGN(ByVal VarMGN As Decimal)
        Me.VarMGN = VarMGN
    End Sub
    Public Function getBTSTAllowed() As Integer
        Return BTSTAllowed
    End Function
    Public Sub setBTSTAllowed(ByVal BTSTAllowed As Integer)
        Me.BTSTAllowed = BTSTAllowed
    End Sub
    Public Function getMgnFundingAllowed() As Integer
        Return MgnFundingAllowed
    End Function
    Public Sub setMgnFundingAllowed(ByVal MgnFundingAllowed As Integer)
        Me.MgnFundingAllowed = MgnFundingAllowed
    End Sub
    Public Function getFAOIntradayAllowed() As Integer
        Return FAOIntradayAllowed
    End Function
    Public Sub setFAOIntradayAllowed(ByVal FAOIntradayAllowed As Integer)
        Me.FAOIntradayAllowed = FAOIntradayAllowed
    End Sub
    Public Function getSquareoff() As Integer
        Return Squareoff
    End Function
    Public Sub setSquareoff(ByVal Squareoff As Integer)
        Me.Squareoff = Squareoff
    End Sub
    ''' <summary>
    ''' The accessors are named SendMode but the field is OfflineOrdSndMode. Because the parameter
    ''' uses the field's name, Me. is required.
    ''' </summary>
    Public Sub setOfflineOrdSendMode(ByVal OfflineOrdSndMode As Integer)
        Me.OfflineOrdSndMode = OfflineOrdSndMode
    End Sub
    Public Function getOfflineOrdSendMode() As Integer
        Return OfflineOrdSndMode
    End Function
    Public Sub setOmsStatus(ByVal OmsStatus As Integer)
        Me.OmsStatus = OmsStatus
    End Sub
    Public Function getOmsStatus() As Integer
        Return OmsStatus
    End Function
    Public Sub setadmincashdeposit(ByVal admincashdeposit As String)
        Me.admincashdeposit = admincashdeposit
    End Sub
    Public Function getadmincashdeposit() As String
        Return admincashdeposit
    End Function
    Public Sub setadmincashwithdraw(ByVal admincashwithdraw As String)
        Me.admincashwithdraw = admincashwithdraw
    End Sub
    Public Function getadmincashwithdraw() As String
        Return admincashwithdraw
    End Function
    ''' <summary>
    ''' The lowercase btst in these accessor names is the same identifier as the adminBTSTdeposit
    ''' field, since Visual Basic ignores case.
    ''' </summary>
    Public Sub setadminbtstdeposit(ByVal adminBTSTdeposit As String)
        Me.adminBTSTdeposit = adminBTSTdeposit
    End Sub
    Public Function getadminbtstdeposit() As String
        Return adminBTSTdeposit
    End Function
    Public Sub setadminbtstwithdraw(ByVal adminBTSTwithdraw As String)
        Me.adminBTSTwithdraw = adminBTSTwithdraw
    End Sub
    Public Function getadminbtstwithdraw() As String
        Return adminBTSTwithdraw
    End Function
    Public Sub setadminFAOnormaldeposit(ByVal adminFAOnormaldeposit As String)
        Me.adminFAOnormaldeposit = adminFAOnormaldeposit
    End Sub
    Public Function getadminFAOnormaldeposit() As String
        Return adminFAOnormaldeposit
    End Function
    ''' <summary>
    ''' The parameter adminFAOnormalwithdraw and the field adminFAOnormalWithdraw differ only in
    ''' case, so they are one name and Me. selects the field.
    ''' </summary>
    Public Sub setadminFAOnormalwithdraw(ByVal adminFAOnormalwithdraw As String)
        Me.adminFAOnormalWithdraw = adminFAOnormalwithdraw
    End Sub
    Public Function getadminFAOnormalwithdraw() As String
        Return adminFAOnormalWithdraw
    End Function
    Public Sub setadminMFdeposit(ByVal adminMFdeposit As String)
        Me.adminMFdeposit = adminMFdeposit
    End Sub
    Public Function getadminMFdeposit() As String
        Return adminMFdeposit
    End Function
    Public Sub setadminMFwithdraw(ByVal adminMFwithdraw As String)
        Me.adminMFwithdraw = adminMFwithdraw
    End Sub
    Public Function getadminMFwithdraw() As String
        Return adminMFwithdraw
    End Function
    Public Sub setadminMTFdeposit(ByVal adminMTFdeposit As String)
        Me.adminMTFdeposit = adminMTFdeposit
    End Sub
    Public Function getadminMTFdeposit() As String
        Return adminMTFdeposit
    End Function
    Public Sub setadminMTFwithdraw(ByVal adminMTFwithdraw As String)
        Me.adminMTFwithdraw = adminMTFwithdraw
    End Sub
    Public Function getadminMTFwithdraw() As String
        Return adminMTFwithdraw
    End Function
    Public Sub setadminIntradaydeposit(ByVal adminIntradaydeposit As String)
        Me.adminIntradaydeposit = adminIntradaydeposit
    End Sub
    Public Function getadminIntradaydeposit() As String
        Return adminIntradaydeposit
    End Function
    Public Sub setadminIntradaywithdraw(ByVal adminIntradaywithdraw As String)
        Me.adminIntradaywithdraw = adminIntradaywithdraw
    End Sub
    Public Function getadminIntradaywithdraw() As String
        Return adminIntradaywithdraw
    End Function
    Public Function getSessionEndTime() As String
        Return SessionEndTime
    End Function
    Public Sub setSessionEndTime(ByVal SessionEndTime As String)
        Me.SessionEndTime = SessionEndTime
    End Sub
    Public Sub setNewTransactionPassword(ByVal NewTransactionPassword As String)
        Me.NewTransactionPassword = NewTransactionPassword
    End Sub
    Public Function getNewTransactionPassword() As String
        Return NewTransactionPassword
    End Function
End Class

''' <summary>
''' When this type is serialized as the top-level object, XmlSerializer names the outer element
''' dictionary. When it is a member of another class, that member's element name is used instead.
''' </summary>
<XmlRoot("dictionary")>
Public Class SerializableDictionary(Of TKey, TValue)
    Inherits Dictionary(Of TKey, TValue)
    Implements IXmlSerializable

    ''' <summary>
    ''' Returning Nothing is the usual IXmlSerializable choice; XmlSerializer does not use this
    ''' schema for reading or writing.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim keySerializer As New XmlSerializer(GetType(TKey))
        Dim valueSerializer As New XmlSerializer(GetType(TValue))
        ' The state must be captured before Read. For a self-closing element like <dictionary/>,
        ' the single Read moves past the whole element, and no end tag remains to consume.
        Dim wasEmpty As Boolean = reader.IsEmptyElement
        reader.Read()
        If wasEmpty Then
            Return
        End If
        ' Expected layout inside the root element is Root, then one Item per entry holding Key
        ' and Value. Each of those wraps the element XmlSerializer writes for TKey or TValue,
        ' matching what WriteXml produces. An empty dictionary's Root is self-closing and has no
        ' end tag of its own.
        reader.MoveToContent()
        ' Root is read as a start tag even when it is self-closing. In that case the loop below
        ' sees the enclosing end tag at once and exits with no entries added.
        Dim rootWasEmpty As Boolean = reader.IsEmptyElement
        reader.ReadStartElement("Root")
        ' Each pass consumes exactly one Item. The loop stops at the first end tag, which is
        ' Root's end tag, or the outer end tag when Root was self-closing.
        While reader.NodeType <> XmlNodeType.EndElement
            reader.ReadStartElement("Item")
            reader.ReadStartElement("Key")
            ' The key serializer reads the element for the key type, for example
            ' <string>abc</string> when TKey is String, and leaves the reader on Key's end tag.
            Dim key As TKey = CType(keySerializer.Deserialize(reader), TKey)
            reader.ReadEndElement()
            reader.ReadStartElement("Value")
            Dim value As TValue = CType(valueSerializer.Deserialize(reader), TValue)
            reader.ReadEndElement()
            ' Entries are added to whatever the dictionary already holds. A key that repeats in
            ' the XML, or that is already present, makes Add throw partway through, and the
            ' earlier entries stay in the dictionary.
            Me.Add(key, value)
            reader.ReadEndElement()
            ' Skips whitespace and similar nodes between Items, so the NodeType test in the loop
            ' sees the next Item or the closing tag.
            reader.MoveToContent()
        End While
        ' A self-closing Root has no end tag of its own, so reading one here would instead consume
        ' the enclosing element's end tag.
        If Not rootWasEmpty Then
            reader.ReadEndElement()
        End If
        ' The dictionary element's own end tag, so the reader is left where the enclosing
        ' object's next member starts.
        reader.ReadEndElement()
    End Sub

    ''' <summary>
    ''' XmlSerializer has already written the outer element when this runs. This method writes only
    ''' the Root content, in the layout ReadXml expects.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        ' Both serializers are created again on every call. Each writes the element that
        ' XmlSerializer uses for its type inside the Key or Value wrapper.
        Dim keySerializer As New XmlSerializer(GetType(TKey))
        Dim valueSerializer As New XmlSerializer(GetType(TValue))
        writer.WriteStartElement("Root")
        ' Entries are written in the dictionary's enumeration order. ReadXml adds them back in the
        ' order it reads them.
        For Each key As TKey In Me.Keys
            writer.WriteStartElement("Item")
            writer.WriteStartElement("Key")
            keySerializer.Serialize(writer, key)
            writer.WriteEndElement()
            writer.WriteStartElement("Value")
            Dim value As TValue = Me(key)
            valueSerializer.Serialize(writer, value)
            writer.WriteEndElement()
            writer.WriteEndElement()
        Next
        writer.WriteEndElement()
    End Sub
End Class

''' <summary>
''' Loads and saves the order-topic lists in config\OrderTopics.xml under the startup folder. Each
''' table holds one row whose six columns map to list positions 0 to 5.
''' </summary>
Public Class SettingsReader
    ''' <summary>
    ''' Shared by XMLToForms, which fills it, and FormsToXML, which saves it. SetOrderTopics
    ''' replaces it with a freshly built set before saving.
    ''' </summary>
    Private ds As New DataSet

    Sub New()

    End Sub


#Region "FileReaderWriter"

    'intialize all the configurations
    Public Sub GetOrderTopics(ByRef m_OrderTopic As Dictionary(Of String, List(Of String)))
        Dim li_OrderTopics As New List(Of String)
        ' Any read failure, such as a missing file, is ignored. The DataSet then has no tables,
        ' nothing is added below, and the defaults at the end are used.
        Try
            XMLToForms()
        Catch ex As Exception
        End Try
        Dim Table As String
        Try
            ' Each table is handled inside its own Try. A table that fails, for example one
            ' missing a column, is skipped, and the other tables are still added.
            For Each DT As DataTable In ds.Tables
                Try
                    li_OrderTopics = New List(Of String)
                    ' Every table not named FLIP is stored under ONLINE. A second such table makes
                    ' the Add below throw for a duplicate key, so only the first one is kept.
                    If DT.TableName = "FLIP" Then
                        Table = "FLIP"
                    Else
                        Table = "ONLINE"
                    End If
                    If (Table = "FLIP" Or Table = "ONLINE") Then


                        ' Each row adds the first row's six values again. A table with one row
                        ' gives six entries, and a table with two rows gives twelve, in which
                        ' positions 6 to 11 repeat 0 to 5.
                        For Each DR As DataRow In DT.Rows()
                            li_OrderTopics.Add(DT.Rows(0).Item("NewOrder"))
                            li_OrderTopics.Add(DT.Rows(0).Item("ModifyOrder"))
                            li_OrderTopics.Add(DT.Rows(0).Item("CancelOrder"))
                            li_OrderTopics.Add(DT.Rows(0).Item("Reports"))
                            li_OrderTopics.Add(DT.Rows(0).Item("Risk"))
                            li_OrderTopics.Add(DT.Rows(0).Item("Login"))

                        Next

                        ' The caller's dictionary is filled in place. If it already holds this
                        ' key, Add throws and the table is skipped.
                        m_OrderTopic.Add(Table, li_OrderTopics)

                    End If

                Catch ex As Exception

                End Try

            Next

        Catch ex As Exception

        End Try

        ' Defaults are used only when nothing at all was loaded. A file with only a FLIP table
        ' leaves the count at one, so ONLINE stays absent, and SetOrderTopics then fails before
        ' saving.
        If m_OrderTopic.Count = 0 Then
            Dim liFLIPTopic As New List(Of String)
            liFLIPTopic.Add(".ORD.NEW")
            liFLIPTopic.Add(".ORD.MOD")
            liFLIPTopic.Add(".ORD.CNCL")
            liFLIPTopic.Add(".RPT.REQ")
            liFLIPTopic.Add(".RSK.REQ")
            liFLIPTopic.Add(".AS.REQ")
            m_OrderTopic.Add("FLIP", liFLIPTopic)
            Dim liOnlineTopic As New List(Of String)
            liOnlineTopic.Add("GP.ORDERS")
            liOnlineTopic.Add("GP.ORDERS")
            liOnlineTopic.Add("GP.ORDERS")
            liOnlineTopic.Add("GP.QUERIES")
            liOnlineTopic.Add("GP.QUERIES")
            liOnlineTopic.Add("GP.QUERIES")
            m_OrderTopic.Add("ONLINE", liOnlineTopic)
        End If



    End Sub

    ''' <summary>
    ''' Needs both FLIP and ONLINE keys, each with at least six entries, in positions NewOrder,
    ''' ModifyOrder, CancelOrder, Reports, Risk, Login. A missing key or a short list throws, the
    ''' error is swallowed, and the file is not written.
    ''' </summary>
    Public Sub SetOrderTopics(ByVal m_OrderTopic As Dictionary(Of String, List(Of String)))
        Try
            ' Replaces the DataSet that was read. The saved file therefore holds exactly these two
            ' tables, and any extra tables from the old file are dropped.
            ds = New DataSet
            Dim dr As DataRow
            Dim dt As DataTable = New DataTable("FLIP")
            AddingFields(dt)
            dr = dt.NewRow()
            dr("NewOrder") = m_OrderTopic.Item("FLIP").Item(0)
            dr("ModifyOrder") = m_OrderTopic.Item("FLIP").Item(1)
            dr("CancelOrder") = m_OrderTopic.Item("FLIP").Item(2)
            dr("Reports") = m_OrderTopic.Item("FLIP").Item(3)
            dr("Risk") = m_OrderTopic.Item("FLIP").Item(4)
            dr("Login") = m_OrderTopic.Item("FLIP").Item(5)
            dt.Rows.Add(dr)
            ds.Tables.Add(dt)
            dt = New DataTable("ONLINE")
            AddingFields(dt)
            dr = dt.NewRow()
            dr("NewOrder") = m_OrderTopic.Item("ONLINE").Item(0)
            dr("ModifyOrder") = m_OrderTopic.Item("ONLINE").Item(1)
            dr("CancelOrder") = m_OrderTopic.Item("ONLINE").Item(2)
            dr("Reports") = m_OrderTopic.Item("ONLINE").Item(3)
            dr("Risk") = m_OrderTopic.Item("ONLINE").Item(4)
            dr("Login") = m_OrderTopic.Item("ONLINE").Item(5)
            dt.Rows.Add(dr)
            ds.Tables.Add(dt)
            ' Called only after both tables are built, so a failure part way through never writes
            ' a file with only FLIP in it.
            FormsToXML()
        Catch ex As Exception

        End Try

    End Sub

    Public Sub XMLToForms()
        ' Schema is inferred from the file. The child elements of the root element become tables
        ' named after them, which is how the FLIP and ONLINE names reach GetOrderTopics.
        ds.ReadXml(Application.StartupPath & "\config\OrderTopics.xml")
    End Sub

    Public Sub FormsToXML()
        ' Overwrites the file with the current DataSet. If the config folder does not exist, the
        ' underlying file stream throws, and SetOrderTopics swallows that.
        ds.WriteXml(Application.StartupPath & "\config\OrderTopics.xml")
    End Sub

    Public Sub AddingFields(ByRef DT As DataTable)
        ' Column order matches the list positions that SetOrderTopics writes and GetOrderTopics
        ' reads, from NewOrder at 0 to Login at 5.
        DT.Columns.Add(GetCol("NewOrder"))
        DT.Columns.Add(GetCol("ModifyOrder"))
        DT.Columns.Add(GetCol("CancelOrder"))
        DT.Columns.Add(GetCol("Reports"))
        DT.Columns.Add(GetCol("Risk"))
        DT.Columns.Add(GetCol("Login"))
    End Sub

    ''' <summary>
    ''' Builds a string column whose default is an empty string, so a new row starts with "" in any
    ''' column that is not assigned.
    ''' </summary>
    Private Function GetCol(ByVal strName As String) As DataColumn
        Dim dc As DataColumn = New DataColumn(strName)
        dc.DataType = Type.GetType("System.String")
        dc.DefaultValue = ""
        Return dc
    End Function

#End Region

End Class


Public Class Connection
    'This class maintains the Active connection and the settings for that Connection

    Public ActiveConnType As String

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so GetUserID returns "" until SetUserID is
    ''' called.
    ''' </summary>
    Public m_strUserID As String = ""
    Private b_Arabic As Boolean = False 'Will be sent by OMS 
    Public b_SelectVenue As Boolean

    Public changed As Boolean
    Public exchanges As New List(Of String)
    Public popups As New List(Of String)
    Public SymbollistDownloadblock As New List(Of String)
    Public OrderTopics As New List(Of String)
    Public b_Logout As Boolean = False 'will be passed by the MainForm 
    ''' <summary>
    ''' The time-out style values are kept as text, and callers read them back as strings.
    ''' </summary>
    Public LogoutTime As String = "20"
    Public LockTime As String
    '--------- Setting Mrg
    Public LoginTopic As String
    Public DealerLocation As String

    '----- Order Topic set at Session level
    Public NewOrdTopic As String
    Public ModifyOrdTopic As String
    Public CancelOrdTopic As String
    Public ReportTopic As String
    Public OMSTimeOut As String = "20"
    Public OMSReportTimeOut As String = "50"
    Public OTRAcceptTimeOut As String = "300"
    Public b_isOTRAutoAccept As Boolean = False

    Public CallBackNo As String
    Public MailHostName As String
    '-----------------------

    Public b_OnLineActive As Boolean = False
    '-- Order Thread Count 
    Public ordThreadCount As Integer = 10
    Public ordThread As Boolean = False

    ' Bandwidth used
    Public b_BandWidth As Boolean = False

    Public strCountry As String = "INDIA"
    Public strCustodian As String = "CUSTODIAN"

    Public BlinkTimer As String = "TRUE"
    Public b_DefaultOrdStatusFocus As Boolean = False

    ''' <summary>
    ''' Filled during construction by InitializeSettings, with FLIP and ONLINE lists taken from the
    ''' file or from defaults.
    ''' </summary>
    Public m_OrderTopics As New Dictionary(Of String, List(Of String))
    Public m_RMSTopics As New Dictionary(Of String, List(Of String))

    ''' <summary>
    ''' Field initialisers run before the body of New, so m_settings and m_OrderTopics already exist
    ''' when the constructor calls InitializeSettings.
    ''' </summary>
    Public m_settings As New SettingsReader

    Sub New()
        ' Creating a Connection reads and rewrites OrderTopics.xml. Each new instance therefore
        ' does file I/O, and all its errors are swallowed inside SettingsReader.
        InitializeSettings()
    End Sub

    ''' <summary>
    ''' Load first, then save. If the file was missing, the defaults are loaded and then written
    ''' out, which creates the file when the config folder exists. A later run then loads them from
    ''' disk.
    ''' </summary>
    Public Sub InitializeSettings()
        m_settings.GetOrderTopics(m_OrderTopics)
        m_settings.SetOrderTopics(m_OrderTopics)

    End Sub


    Public Sub SaveSettings()

    End Sub
    Public Function GetDealerLocation() As String
        Return DealerLocation
    End Function
    Public Function GetCallBackNo() As String
        Return CallBackNo
    End Function
    Public Function GetMailHostName() As String
        Return MailHostName
    End Function

    Public Function GetOmsReqTimeOut() As String
        Return OMSTimeOut
    End Function

    Public Function GetOmsReportTimeOut() As String
        Return OMSReportTimeOut
    End Function

    Public Function GetActiveConnectionType() As String
        Return ActiveConnType
    End Function

    Public Function GetLoginTopic() As String
        Return LoginTopic
    End Function

    Public Sub SetUserID(ByVal strUid As String)
        m_strUserID = strUid
    End Sub

    Public Function GetUserID() As String
        Return m_strUserID
    End Function

    Public Function GetLanguage() As Boolean

        Return b_Arabic
    End Function

    ''' <summary>
    ''' The caller gets a reference to this object's own list, not a copy, so adding to or removing
    ''' from it changes exchanges here too.
    ''' </summary>
    Public Sub ReadExchanges(ByRef exchangeList As List(Of String))
        exchangeList = exchanges
    End Sub

    ''' <summary>
    ''' As with ReadExchanges, pops ends up pointing at the same list object as popups.
    ''' </summary>
    Public Sub ReadPopUps(ByRef pops As List(Of String))
        pops = popups
    End Sub

    'updates the order topic with the configuration settings read 
    Public Sub GetOrderTopics(ByRef NewOrd As String, ByRef ModifyOrd As String, ByRef CancelOrd As String, ByRef Reports As String)
        ' Each ByRef argument is replaced only when its topic field is non-empty, so the caller's
        ' preset value acts as the fallback. The value is trimmed: " GP.ORDERS " gives
        ' "GP.ORDERS". A topic of only spaces passes the check and comes back as "".
        If Not NewOrdTopic Is Nothing AndAlso NewOrdTopic <> String.Empty Then NewOrd = NewOrdTopic.Trim
        If Not ModifyOrdTopic Is Nothing AndAlso ModifyOrdTopic <> String.Empty Then ModifyOrd = ModifyOrdTopic.Trim
        If Not CancelOrdTopic Is Nothing AndAlso CancelOrdTopic <> String.Empty Then CancelOrd = CancelOrdTopic.Trim
        If Not ReportTopic Is Nothing AndAlso ReportTopic <> String.Empty Then Reports = ReportTopic.Trim
    End Sub

End Class
