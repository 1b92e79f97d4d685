''' <summary>
''' Holds thirteen public Double fields and no methods, so callers read and write each value
''' directly and any meaning or consistency between the fields is kept by the code that uses them.
''' </summary>
Public Class MTMFields

#Region " Variables "

    Public m_netpos As Double = m_netval = m_units = m_boughtQty = m_soldQty = m_BookedPandL = m_AvgRate = m_strike = m_DailyAvgRate = m_ExpiryAvgRate = m_DailyNetQty = m_OpenAvg = m_ContractvgRate = 0
    ''' <summary>
    ''' This field and every later one has no initializer, so each starts at 0.0, the default for
    ''' Double, until a caller assigns it.
    ''' </summary>
    Public m_netval As Double
    Public m_units As Double
    Public m_boughtQty As Double
    Public m_soldQty As Double
    Public m_BookedPandL As Double
    Public m_AvgRate As Double
    Public m_strike As Double
    Public m_DailyAvgRate As Double
    Public m_ExpiryAvgRate As Double
    Public m_DailyNetQty As Double
    Public m_OpenAvg As Double
    Public m_ContractvgRate As Double

#End Region

End Class
