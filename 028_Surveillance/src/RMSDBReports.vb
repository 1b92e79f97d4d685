''' <summary>
''' Runs three surveillance stored procedures and returns each result as a DataTable. Every method
''' builds a fresh DBCommand, maps fields of the passed RptParameter onto named procedure
''' parameters, and executes it through the shared gCommModule.IDB. Only GetBlokUsers sets
''' IDB.Schema, and nothing here resets it, so the other two methods run against whatever schema the
''' shared object last held.
''' </summary>
Public Class RMSDBReports

    Public Function GetBlokUsers(RptPara As DBConnection.Class.RptParameter) As DataTable
        Dim objData As New Data.DataTable
        Dim objSQL As New DBTransactionFrameWork.DBCommand

        ' The schema is set on the shared IDB object, not on this command, so the change persists
        ' for every later call made through gCommModule.IDB.
        gCommModule.IDB.Schema = "FLIP_SURVEILLANCE"

        objSQL.SPName = "SPEXCLUDEDRMSUSERS"
        objSQL.AddLanguageInSP = False

        objSQL.AddParam("P_TYPE", RptPara.p_msgType, DbType.String)
        ' Integer fields go out with different widths: the group code as Int16 and the block flag
        ' as Int64.
        objSQL.AddParam("P_GROUPCODE", RptPara.p_intMisc1, DbType.Int16)
        objSQL.AddParam("P_CODE", RptPara.p_stringMisc1, DbType.String)
        objSQL.AddParam("P_BLOCKFLAG", RptPara.p_intMisc2, DbType.Int64)

        objData = gCommModule.IDB.GetDT(objSQL)
        Return objData

    End Function

    Public Function SPSecurityExpoLimit(RptPara As DBConnection.Class.RptParameter) As DataTable
        Dim objData As New Data.DataTable
        Dim objSQL As New DBTransactionFrameWork.DBCommand

        objSQL.SPName = "SPSecurityExpoLimit"
        objSQL.AddParam("P_TYPE", RptPara.p_msgType, DbType.String)
        objSQL.AddParam("P_VENUECODE", RptPara.p_venue, DbType.String)
        ' The security name comes from p_securityCode, and the series comes from the generic
        ' p_stringMisc1 slot.
        objSQL.AddParam("P_SECURITYNAME", RptPara.p_securityCode, DbType.String)
        objSQL.AddParam("P_SERIES", RptPara.p_stringMisc1, DbType.String)
        objSQL.AddParam("P_MTFEXPOSURELIMIT", RptPara.p_doubleMisc1, DbType.Int64)
        objSQL.AddParam("P_BTSTEXPOSURELIMIT", RptPara.p_doubleMisc2, DbType.Int64)
        objSQL.AddLanguageInSP = False
        objData = gCommModule.IDB.GetDT(objSQL)
        Return objData

    End Function
    Public Function sp_GETDEALERMTMLIMIT(RptPara As DBConnection.Class.RptParameter) As DataTable
        Dim objData As New Data.DataTable
        Dim objSQL As New DBTransactionFrameWork.DBCommand

        objSQL.SPName = "sp_GETDEALERMTMLIMIT"
        ' P_TYPE is filled from p_msgType here, just as in the other two methods.
        objSQL.AddParam("p_Type", RptPara.p_msgType, DbType.String)
        objSQL.AddParam("p_UserCode", RptPara.p_userCode, DbType.String)
        objSQL.AddParam("p_Venuecode", RptPara.p_venue, DbType.String)

        ' The eight Double slots map in order: p_doubleMisc1 to 4 carry the buy and sell limits
        ' (intraday first, then expiry), and p_doubleMisc5 to 8 carry the used amounts in the same
        ' order.
        objSQL.AddParam("p_BUYINTRADAYLIMIT", RptPara.p_doubleMisc1, DbType.Double)
        objSQL.AddParam("p_SELLINTRADAYLIMIT", RptPara.p_doubleMisc2, DbType.Double)
        objSQL.AddParam("p_BUYEXPIRYLIMIT", RptPara.p_doubleMisc3, DbType.Double)
        objSQL.AddParam("p_SELLEXPIRYLIMIT", RptPara.p_doubleMisc4, DbType.Double)

        objSQL.AddParam("p_BUYINTRADAYLIMITUSED", RptPara.p_doubleMisc5, DbType.Double)
        objSQL.AddParam("p_SELLINTRADAYLIMITUSED", RptPara.p_doubleMisc6, DbType.Double)
        objSQL.AddParam("p_BUYEXPIRYLIMITUSED", RptPara.p_doubleMisc7, DbType.Double)
        objSQL.AddParam("p_SELLEXPIRYLIMITUSED", RptPara.p_doubleMisc8, DbType.Double)

        objSQL.AddLanguageInSP = False
        ' The DataTable from GetDT is returned unchanged, with no filtering or post-processing in
        ' this class.
        objData = gCommModule.IDB.GetDT(objSQL)
        Return objData

    End Function

End Class
