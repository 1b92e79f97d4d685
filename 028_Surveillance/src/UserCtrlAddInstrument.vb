Namespace Global.SubscribSymbols

    ''' <summary>
    ''' The instrument entry fields that frmSecurity places in its top panel to add a security:
    ''' exchange, instrument type, symbol, series, expiry, option type, strike, scrip code and
    ''' company name. The exchanges are those 027's MdiTrading has loaded.
    ''' </summary>
    Public Class UserCtrlAddInstrument
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' These fields are public so that frmSecurity can read and fill the entry controls
        ''' directly.
        ''' </summary>
        Public cmbExchange As New ComboBox
        Public cmbInstType As New ComboBox
        Public cmbSymbol As New ComboBox
        Public cmbSeries As New ComboBox
        Public cmbDate As New ComboBox
        Public cmbOptType As New ComboBox
        Public cmbStrike As New ComboBox
        Public txtSymbol As New TextBox
        Public txtScripCode As New TextBox
        Public txtCompanyName As New TextBox

        Public Sub New()
            Dim pnl As New FlowLayoutPanel
            pnl.Dock = DockStyle.Fill
            pnl.WrapContents = True
            ' DropDownList limits exchange and instrument type to the listed items; the other
            ' combos also accept typed text.
            cmbExchange.DropDownStyle = ComboBoxStyle.DropDownList
            cmbInstType.DropDownStyle = ComboBoxStyle.DropDownList
            ' The blank first entry lets an instrument that is not an option leave the option type
            ' empty.
            cmbOptType.Items.AddRange(New Object() {"", "CE", "PE"})
            ' Each pair is a caption and its control. A label is added just before its control, so
            ' this list sets the display order, and every control gets a width of 90.
            For Each pair As Object() In New Object()() {
                    New Object() {"Exchange", cmbExchange}, New Object() {"Inst. Type", cmbInstType},
                    New Object() {"Symbol", cmbSymbol}, New Object() {"Series", cmbSeries},
                    New Object() {"Expiry", cmbDate}, New Object() {"Opt. Type", cmbOptType},
                    New Object() {"Strike", cmbStrike}, New Object() {"Security Code", txtSymbol},
                    New Object() {"Scrip Code", txtScripCode}, New Object() {"Company", txtCompanyName}}
                Dim lbl As New Label
                lbl.Text = CStr(pair(0))
                lbl.AutoSize = True
                pnl.Controls.Add(lbl)
                CType(pair(1), Control).Width = 90
                pnl.Controls.Add(CType(pair(1), Control))
            Next
            Controls.Add(pnl)
            Height = 56
            ' Docking at the top keeps the control across frmSecurity's top panel, and the flow
            ' panel wraps the fields onto further rows when the width is short.
            Dock = DockStyle.Top
            ' Exchanges are read once, when the control is built, in the dictionary's key order.
            ' An exchange loaded later only appears in a newly built control.
            For Each exg As String In SubscribSymbols.gclass.MdiTrading.CurrentExchanges.Keys
                cmbExchange.Items.Add(exg)
            Next
        End Sub
    End Class
End Namespace
