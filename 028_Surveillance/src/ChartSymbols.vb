''' <summary>
''' The program's symbol for the chart windows of 003 (Charts.ChartSymbol) and 029
''' (ChartsData.ChartSymbol): one instrument on the chart data server (My.Settings.ChartServer,
''' stubs/chart-server), whose pages the charts read: daily CSV pages, intraday and tick records,
''' past days by token. Token is the server's number for the instrument, asked from the server
''' when not given (0: none known, no corporate-action adjustment).
''' </summary>
Public Class ChartServerSymbol
    Implements Charts.ChartSymbol, ChartsData.ChartSymbol

    Public ReadOnly Name As String
    Public ReadOnly Token As Integer

    Public Sub New(ByVal Name As String, Optional ByVal Token As Integer = 0)
        Me.Name = Name
        Me.Token = If(Token > 0, Token, TokenOf(Name))
    End Sub

    ''' <summary>The chart server's token for the instrument (its token page), 0 when it knows none.</summary>
    Public Shared Function TokenOf(ByVal Name As String) As Integer
        Dim lines(0) As String
        If CA.WebReader.ReadStrings(ServerURL & "token?sym=" & Uri.EscapeDataString(Name), lines, 0) < 1 Then Return 0
        Return CInt(Val(lines(0)))
    End Function

    Public Shared ReadOnly Property ServerURL() As String
        Get
            Return My.Settings.ChartServer
        End Get
    End Property

    ''' <summary>Asks the user for an instrument (default Suggested); Nothing when none is given.</summary>
    Public Shared Function Ask(ByVal Suggested As String) As ChartServerSymbol
        Dim s As String = InputBox("Symbol", gsTitle & " - Chart", Suggested).Trim.ToUpper
        If s = "" Then Return Nothing
        Return New ChartServerSymbol(s)
    End Function

    Private Function Url(ByVal Page As String, ByVal Query As String) As String
        Return ServerURL & Page & "?sym=" & Uri.EscapeDataString(Name) & "&" & Query
    End Function

#Region "Charts.ChartSymbol (003)"
    Public Function GetEODURL(ByVal pos As Integer) As String Implements Charts.ChartSymbol.GetEODURL
        Return Url("eod", "pos=" & pos)
    End Function

    Public Function GetIntradayURL(ByVal pos As Integer) As String Implements Charts.ChartSymbol.GetIntradayURL
        Return Url("intraday", "seq=" & pos)
    End Function

    ''' <summary>Another instrument for the chart (compare): asked from the user.</summary>
    Public Function GetSymbol(ByVal form As Form) As Charts.ChartSymbol Implements Charts.ChartSymbol.GetSymbol
        Return Ask("")
    End Function

    Public Function CAAllowed() As Boolean Implements Charts.ChartSymbol.CAAllowed
        Return Token > 0
    End Function

    Public Function CAToken() As Integer Implements Charts.ChartSymbol.CAToken
        Return Token
    End Function

    Public Function GetNameForSavedFile() As String Implements Charts.ChartSymbol.GetNameForSavedFile
        Return Name
    End Function

    Public Function GetEODFileName() As String Implements Charts.ChartSymbol.GetEODFileName
        Return Name & ".csv"
    End Function

    Public Function IsNSEStock() As Boolean Implements Charts.ChartSymbol.IsNSEStock
        Return True
    End Function

    Public Function GetToken() As Integer Implements Charts.ChartSymbol.GetToken
        Return Token
    End Function

    Public Function GetVenue() As Integer Implements Charts.ChartSymbol.GetVenue
        Return 1
    End Function

    Public Function GetIntradayHistoryURI() As String Implements Charts.ChartSymbol.GetIntradayHistoryURI
        Return ServerURL & "history?date={0}&token={1}"
    End Function

    Public Function GetIntradayFileName() As String Implements Charts.ChartSymbol.GetIntradayFileName
        Return Name & ".bin"
    End Function
#End Region

#Region "ChartsData.ChartSymbol (029)"
    Public Overrides Function ToString() As String Implements ChartsData.ChartSymbol.ToString
        Return Name
    End Function

    Public Function DisplayName() As String Implements ChartsData.ChartSymbol.DisplayName
        Return Name
    End Function

    Public Function TicksURL(ByVal seq As Integer) As String Implements ChartsData.ChartSymbol.TicksURL
        Return Url("ticks", "seq=" & seq)
    End Function

    ''' <summary>The window's Symbol button: another instrument, asked from the user.</summary>
    Public Sub ChangeSymbol(ByVal control As ChartsData.IChangeSymbol) Implements ChartsData.ChartSymbol.ChangeSymbol
        Dim sym As ChartServerSymbol = Ask(Name)
        If sym IsNot Nothing Then control.SetSymbol(sym)
    End Sub

    ''' <summary>The server sends tick prices in hundredths.</summary>
    Public Function GetPriceScale() As Integer Implements ChartsData.ChartSymbol.GetPriceScale
        Return 100
    End Function
#End Region
End Class

''' <summary>
''' The program's symbol for 018's ChartViewer: loads the instrument's daily CSV page or the day's
''' intraday records from the chart data server, then polls for newer records every PollMs, and
''' hands each result to the viewer (Target).
''' </summary>
Public Class FlipChartSymbol
    Inherits FlipChart.Symbol

    Public Const PollMs As Integer = 1000
    Public ReadOnly Name As String
    Public Target As FlipChart.IDataReady

    Public Sub New(ByVal Name As String, ByVal Target As FlipChart.IDataReady)
        Me.Name = Name
        Me.Target = Target
    End Sub

    Public Overrides Sub Load(ByVal intraday As Boolean)
        data = New FlipChart.Data(Name, intraday, Me, PollMs)
        data.Load()
    End Sub

    Public Overrides Sub DataReady()
        If Target IsNot Nothing Then Target.SetData(Me)
    End Sub

    Public Overrides Function getEODURL() As String
        Return ChartServerSymbol.ServerURL & "eod?sym=" & Uri.EscapeDataString(Name) & "&pos=0"
    End Function

    Public Overrides Function getIntradayURL() As String
        Return getIntradayURL2("0")
    End Function

    Public Overrides Function getIntradayURL2(ByVal cont As String) As String
        Return ChartServerSymbol.ServerURL & "intraday?sym=" & Uri.EscapeDataString(Name) & "&seq=" & cont
    End Function

    Public Overrides Sub Dispose()
        If data IsNot Nothing Then data.Dispose()
    End Sub
End Class

Namespace My
    Partial Friend NotInheritable Class MySettings
        ''' <summary>The chart data server (stubs/chart-server) that the chart windows read from.</summary>
        <Global.System.Configuration.ApplicationScopedSetting(), Global.System.Configuration.DefaultSettingValue("http://127.0.0.1:8096/")> _
        Public ReadOnly Property ChartServer() As String
            Get
                Return CType(Me("ChartServer"), String)
            End Get
        End Property
    End Class
End Namespace
