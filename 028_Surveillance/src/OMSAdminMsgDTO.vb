''' <summary>
''' Copies values from an OMSMsgDTO onto the properties of an Apache NMS message before it is sent,
''' and reads the result codes of a reply message back into a DTO. The outbound method first writes
''' a common group of properties, then adds extra properties only when the DTO's message type is
''' ACTDLR, FFM, SECUPD, VENUE, BPUPD or MarketPhase. A value that is Nothing on the DTO is left off
''' the message entirely rather than written as empty. The inbound method reads ErrorCode and
''' ErrorCategory as text, converts them to integers, and picks up Message only for a positive error
''' code. Any exception raised in either method is thrown again to the caller.
''' </summary>
Public Class OMSAdminMsgDTO

#Region "set ActiveMqAdminMessage"

    ''' <summary>
    ''' Only fills in properties on a message the caller has already created and will send. Each key
    ''' is written only when its DTO getter returns something other than Nothing, so a receiver must
    ''' treat a missing key as not set. The string keys are what the receiver reads, so renaming one
    ''' changes what goes over the wire.
    ''' </summary>
    Public Sub SetActiveMqAdminMessage(ByVal dto As OMSMsgDTO, ByVal mapMessage As Apache.NMS.IMapMessage)
        Try


            '*************
            'setting the properties
            '*************
            If Not IsNothing(dto.getMessageType) Then
                ' MessageType is also compared with fixed strings further down to choose the
                ' type-specific blocks. If it is Nothing, no property is written here and none of
                ' those comparisons match, so only the common fields go out.
                mapMessage.Properties.SetString("MessageType", dto.getMessageType)
            End If

            If Not IsNothing(dto.getTableName) Then
                mapMessage.Properties.SetString("TableName", dto.getTableName)
            End If

            If Not IsNothing(dto.getUserCode) Then
                mapMessage.Properties.SetString("UserCode", dto.getUserCode)
            End If

            If Not IsNothing(dto.getVenueCode) Then
                mapMessage.Properties.SetString("VenueCode", dto.getVenueCode)
            End If
            ' CompanyID is tested with a numeric comparison instead of IsNothing. A zero or
            ' negative ID leaves the key off, for example 0 sends nothing while 15 sends
            ' CompanyID=15 as an int.
            If dto.getCompanyID > 0 Then
                mapMessage.Properties.SetInt("CompanyID", dto.getCompanyID)
            End If

            If Not IsNothing(dto.getNewPassword) Then
                ' The DTO's new password is sent under the key "Password", and the new transaction
                ' password below under "TransactionPassword", without the word New.
                mapMessage.Properties.SetString("Password", dto.getNewPassword)
            End If
            If Not IsNothing(dto.getNewTransactionPassword) Then
                mapMessage.Properties.SetString("TransactionPassword", dto.getNewTransactionPassword)
            End If

            If Not IsNothing(dto.getSendTopic) Then
                mapMessage.Properties.SetString("SendTopic", dto.getSendTopic)
            End If

            If Not IsNothing(dto.getLogoutMessage) Then
                ' The logout text is carried under the key ADMINMSG, not under a name that matches
                ' the getter.
                mapMessage.Properties.SetString("ADMINMSG", dto.getLogoutMessage)
            End If

            If Not IsNothing(dto.getVenueScripCode) Then
                mapMessage.Properties.SetString("VenueScripCode", dto.getVenueScripCode)
            End If


            If Not IsNothing(dto.getActivate) Then
                mapMessage.Properties.SetString("Activate", dto.getActivate)
            End If

            If Not IsNothing(dto.getClientTypesDeniedForTrade) Then
                mapMessage.Properties.SetString("ClientTypesDeniedForTrade", dto.getClientTypesDeniedForTrade)
            End If

            If Not IsNothing(dto.getAllowShorting) Then
                mapMessage.Properties.SetString("AllowShorting", dto.getAllowShorting)
            End If

            If Not IsNothing(dto.getMarginEnabled) Then
                mapMessage.Properties.SetString("MarginEnabled", dto.getMarginEnabled)
            End If

            If Not IsNothing(dto.getAddBrokerMGN) Then
                mapMessage.Properties.SetString("AddBrokerMGN", dto.getAddBrokerMGN)
            End If

            If Not IsNothing(dto.getTotalMgn) Then
                mapMessage.Properties.SetString("TotalMGN", dto.getTotalMgn)
            End If

            If Not IsNothing(dto.getAddMgnLong) Then
                mapMessage.Properties.SetString("AddMgnLong", dto.getAddMgnLong)
            End If

            If Not IsNothing(dto.getClientType) Then
                mapMessage.Properties.SetString("ClientType", dto.getClientType)
            End If

            If Not IsNothing(dto.getAddMgnShort) Then
                mapMessage.Properties.SetString("AddMgnShort", dto.getAddMgnShort)
            End If

            If Not IsNothing(dto.getSpecialCashMgnLong) Then
                mapMessage.Properties.SetString("SpecialCashMgnLong", dto.getSpecialCashMgnLong)
            End If

            If Not IsNothing(dto.getSpecialCashMgnShort) Then
                mapMessage.Properties.SetString("SpecialCashMgnShort", dto.getSpecialCashMgnShort)
            End If

            If Not IsNothing(dto.getDlvMargin) Then
                mapMessage.Properties.SetString("DlvMargin", dto.getDlvMargin)
            End If

            If Not IsNothing(dto.getDeposit) Then
                mapMessage.Properties.SetString("Deposit", dto.getDeposit)
            End If

            If Not IsNothing(dto.getWithdraw) Then
                mapMessage.Properties.SetString("Withdraw", dto.getWithdraw)
            End If

            'faodeposit
            If Not IsNothing(dto.getFaoDeposit) Then
                ' FAO deposit and withdraw are separate keys from Deposit and Withdraw above, so a
                ' message can carry both pairs at once.
                mapMessage.Properties.SetString("FaoDeposit", dto.getFaoDeposit)
            End If
            'faowithdraw
            If Not IsNothing(dto.getFaoWithdraw) Then
                mapMessage.Properties.SetString("FaoWithdraw", dto.getFaoWithdraw)
            End If


            If Not IsNothing(dto.getISIN) Then
                mapMessage.Properties.SetString("ISIN", dto.getISIN)
            End If

            If Not IsNothing(dto.getMaximumOrderValue) Then
                mapMessage.Properties.SetString("MaximumOrderValue", dto.getMaximumOrderValue)
            End If

            If Not IsNothing(dto.getMinimumOrderValue) Then
                mapMessage.Properties.SetString("MinimumOrderValue", dto.getMinimumOrderValue)
            End If

            If Not IsNothing(dto.getExpLimit) Then
                mapMessage.Properties.SetString("ExpLimit", dto.getExpLimit)
            End If

            If Not IsNothing(dto.getBankCashWithdraw) Then
                mapMessage.Properties.SetString("BankCashWithdraw", dto.getBankCashWithdraw)
            End If

            If Not IsNothing(dto.getBankCashDeposit) Then
                mapMessage.Properties.SetString("BankCashDeposit", dto.getBankCashDeposit)
            End If

            If Not IsNothing(dto.getBank) Then
                mapMessage.Properties.SetString("Bank", dto.getBank)
            End If

            'For client Activation.
            If dto.getMessageType = "ACTDLR" Then

                ' These fields go out only for ACTDLR. GProxyFlag and BTSTAllowed are sent as ints.
                If Not IsNothing(dto.getGProxyFlag) Then
                    ' These ACTDLR fields are checked after the common block, so an ACTDLR message
                    ' carries the common fields plus these.
                    mapMessage.Properties.SetInt("GProxyFlag", dto.getGProxyFlag)
                End If

                If Not IsNothing(dto.getOrderPermission) Then
                    mapMessage.Properties.SetString("OrderPermission", dto.getOrderPermission)
                End If

                If Not IsNothing(dto.getMisc4) Then
                    mapMessage.Properties.SetString("Misc4", dto.getMisc4)
                End If

                If Not IsNothing(dto.getBTSTAllowed) Then
                    mapMessage.Properties.SetInt("BTSTAllowed", dto.getBTSTAllowed)
                End If

                If Not IsNothing(dto.getMgnFundingAllowed) Then
                    ' CStr turns the getter's value into text before SetString. If the getter
                    ' returns a Boolean, True goes out as the text "True".
                    mapMessage.Properties.SetString("MgnFundingAllowed", CStr(dto.getMgnFundingAllowed))
                End If

                If Not IsNothing(dto.getFAOIntradayAllowed) Then
                    mapMessage.Properties.SetString("FaoIntradayAllowed", CStr(dto.getFAOIntradayAllowed))
                End If


                If Not IsNothing(dto.getSquareoff) Then


                    ' SquareOff uses a capital O in the key, unlike the getter name, and is sent
                    ' as text.
                    mapMessage.Properties.SetString("SquareOff", CStr(dto.getSquareoff))


                End If
            End If

            ' FFM messages add Ffm as an int, while CrFactor and SpanRequired are converted to
            ' text.
            If dto.getMessageType = "FFM" Then

                If Not IsNothing(dto.getFfm) Then
                    mapMessage.Properties.SetInt("Ffm", dto.getFfm)
                End If

                If Not IsNothing(dto.getCrFactor) Then
                    mapMessage.Properties.SetString("CrFactor", CStr(dto.getCrFactor))
                End If

                If Not IsNothing(dto.getSpanRequired) Then
                    mapMessage.Properties.SetString("SpanRequired", CStr(dto.getSpanRequired))
                End If
            End If

            ' SECUPD messages add scrip margin, VaR margin and closing rate, each converted to
            ' text with CStr.
            If dto.getMessageType = "SECUPD" Then

                If Not IsNothing(dto.getScripMGN) Then
                    mapMessage.Properties.SetString("ScripMGN", CStr(dto.getScripMGN))
                End If

                If Not IsNothing(dto.getVarMGN) Then
                    mapMessage.Properties.SetString("VarMGN", CStr(dto.getVarMGN))
                End If

                If Not IsNothing(dto.getClosingRate) Then
                    mapMessage.Properties.SetString("ClosingRate", CStr(dto.getClosingRate))
                End If
            End If

            ' VENUE messages send OfflineOrdSendMode as an int and OmsStatus as text.
            If dto.getMessageType = "VENUE" Then

                If Not IsNothing(dto.getOfflineOrdSendMode) Then
                    mapMessage.Properties.SetInt("OfflineOrdSendMode", dto.getOfflineOrdSendMode)
                End If

                If Not IsNothing(dto.getOmsStatus) Then
                    mapMessage.Properties.SetString("OmsStatus", CStr(dto.getOmsStatus))
                End If
            End If

            ' The BPUPD fields are added only when the application setting
            ' BPUpdationProductORVenue is True. With the setting False, a BPUPD message still goes
            ' out but carries only the common fields above.
            If dto.getMessageType = "BPUPD" And My.Settings.BPUpdationProductORVenue = True Then
                If Not IsNothing(dto.getadmincashdeposit) Then
                    mapMessage.Properties.SetString("AdminCashDeposit", dto.getadmincashdeposit)
                End If

                If Not IsNothing(dto.getadmincashwithdraw) Then
                    mapMessage.Properties.SetString("AdminCashWithdraw", dto.getadmincashwithdraw)
                End If

                If Not IsNothing(dto.getadminIntradaydeposit) Then
                    ' The intraday deposit and withdraw values are sent under the AdminMargin
                    ' keys, so a receiver looking for an intraday key will not find one.
                    mapMessage.Properties.SetString("AdminMarginDeposit", dto.getadminIntradaydeposit)
                End If

                If Not IsNothing(dto.getadminIntradaywithdraw) Then
                    mapMessage.Properties.SetString("AdminMarginWithdraw", dto.getadminIntradaywithdraw)
                End If

                If Not IsNothing(dto.getadminbtstdeposit) Then
                    mapMessage.Properties.SetString("AdminBtstDeposit", dto.getadminbtstdeposit)
                End If
                If Not IsNothing(dto.getadminbtstwithdraw) Then
                    mapMessage.Properties.SetString("AdminBtstWithdraw", dto.getadminbtstwithdraw)
                End If
                'FAO CHANGES
                If Not IsNothing(dto.getadminFAOnormaldeposit) Then
                    ' The FAO normal, MTF and MF pairs follow the same pattern: one key for
                    ' deposit and one for withdraw, each written only when present.
                    mapMessage.Properties.SetString("AdminFaoNormalDeposit", dto.getadminFAOnormaldeposit)
                End If
                If Not IsNothing(dto.getadminFAOnormalwithdraw) Then
                    mapMessage.Properties.SetString("AdminFaoNormalWithdraw", dto.getadminFAOnormalwithdraw)
                End If

                'MTF CHANGES
                If Not IsNothing(dto.getadminMTFdeposit) Then
                    mapMessage.Properties.SetString("AdminMtfDeposit", dto.getadminMTFdeposit)
                End If
                If Not IsNothing(dto.getadminMTFwithdraw) Then
                    mapMessage.Properties.SetString("AdminMtfWithdraw", dto.getadminMTFwithdraw)
                End If
                'AdminMfDeposit
                If Not IsNothing(dto.getadminMFdeposit) Then
                    mapMessage.Properties.SetString("AdminMfDeposit", dto.getadminMFdeposit)
                End If
                'admin MF withdraw
                If Not IsNothing(dto.getadminMFwithdraw) Then
                    mapMessage.Properties.SetString("AdminMfWithdraw", dto.getadminMFwithdraw)
                End If
            End If

            ' MarketPhase messages pass StartTime, EndTime and OfflineOrdSendTime through as
            ' strings without any parsing here, so their format is whatever the DTO holds.
            If dto.getMessageType = "MarketPhase" Then
                If Not IsNothing(dto.getStartTime) Then
                    mapMessage.Properties.SetString("StartTime", dto.getStartTime)
                End If

                If Not IsNothing(dto.getEndTime) Then
                    mapMessage.Properties.SetString("EndTime", dto.getEndTime)
                End If

                If Not IsNothing(dto.getOfflineOrdSendTime) Then
                    mapMessage.Properties.SetString("OfflineOrdSendTime", dto.getOfflineOrdSendTime)
                End If

                If Not IsNothing(dto.getAllowOtherSession) Then
                    mapMessage.Properties.SetString("AllowOtherSession", CStr(dto.getAllowOtherSession))
                End If
                If Not IsNothing(dto.getMarketPhase) Then
                    ' MarketPhase is converted to text even though the other keys in this block
                    ' are written directly.
                    mapMessage.Properties.SetString("MarketPhase", CStr(dto.getMarketPhase))

                End If
            End If
        Catch ex As Exception
            ' The exception is passed on to the caller, so a failure part way through leaves the
            ' message with only the properties set before it.
            Throw ex
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Reads a reply message into the given DTO by calling its setters. The DTO is changed in place
    ''' and nothing is returned.
    ''' </summary>
    Public Sub SetAmqAdminMessageDTO(ByVal mapMessage As Apache.NMS.IMessage, ByVal dto As OMSMsgDTO)
        Try

            'Setting the response message to the dto.

            dto.setErrorCode(CInt(mapMessage.Properties.GetString("ErrorCode")))
            ' Both codes arrive as string properties and are converted with CInt, so "12" becomes
            ' 12. Text that is not numeric makes CInt throw, and that exception reaches the caller
            ' through the Catch below.
            dto.setErrorCategory(CInt(mapMessage.Properties.GetString("ErrorCategory")))
            'For Reading the error message.
            If dto.getErrorCode > 0 Then
                ' Message is read only when ErrorCode is above zero. For a code of 0 or less, the
                ' DTO's existing message value is left as it was.
                dto.setMessage(mapMessage.Properties.GetString("Message"))
            End If
        Catch ex As Exception
            ' The conversion error or property-read error is thrown again, so the caller decides
            ' how a bad reply is handled. The DTO may already hold an ErrorCode set before the
            ' failure.
            Throw ex
        End Try
    End Sub


End Class
