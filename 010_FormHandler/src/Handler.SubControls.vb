' Applies one ControlOperations value to the direct children of a container control: it enables or
' disables each one, makes it read-only or editable, clears its value and restyles it from
' FormAppearance and the mandatory-field colours. Each child is dispatched on its upper-cased
' runtime type name. Standard WinForms controls are cast and handled through their own types,
' while grids, tax controls and user controls are driven late-bound through Object. On
' RemoveMyText, Save and Delete, value-holding controls read their current value before any
' clearing and queue logging commands on the shared DBTran. This method only adds those commands
' to DBTran and never runs them.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports System.DBNull
Imports C1.Win.C1FlexGrid.Classic
Imports System.Linq
Imports System.Math

Imports DBTransactionFrameWork
Imports CodeFormatandValidationManager
Imports RTLSolutionCS.FrameworkAdapter

Partial Public Class Handler

#Region "Form Controls Manipulation"

    ''' <summary>
    ''' Walks objItem.Controls once and does not descend into nested containers. objItem supplies
    ''' the children and intOpr chooses the branch inside each type's case. Save, Delete and
    ''' RemoveMyText queue log commands, while EnableMe, ResetMe, DisableMe and ClearMyData only
    ''' change state. A value such as Lock, which no inner case lists, falls through most type cases
    ''' and changes only formatting or colours.
    ''' </summary>
    Private Sub HandleSubControls(ByVal objItem As Control, ByVal intOpr As ControlOperations)
        Dim sLogData As String
        Dim sLogField As String
        Dim iForeColor As Color
        Dim iBackColor As Color

        ' Each child is typed Object so that grid and user-control members such as AllowEditing,
        ' Rows or ClearMyData can be called late-bound. Without that, the casts in the typed
        ' branches would be the only way to reach those members.
        For Each objCtrl As Object In objItem.Controls
            'Set the Appereances By changing Color
            iForeColor = Color.Black
            ' The colours are reset on every pass so that a mandatory control's colours never
            ' carry over to the next, non-mandatory control.
            iBackColor = Color.White
            ' A mandatory control, as GetMandatoryItem reports it by name, gets MandatoryForeColor
            ' and MandatoryBackColor. The type branches apply these later, after the operation, so
            ' they win over the colours restored during disabling.
            If GetMandatoryItem(objCtrl.Name.ToString) Then
                iForeColor = MandatoryForeColor
                iBackColor = MandatoryBackColor
            End If

            ' Both tests are substring searches on the upper-cased type name, so a control is
            ' skipped when its type name appears anywhere inside strContainer or
            ' strExcludeSingleItem, including as part of a longer word. Appending "" turns a
            ' Nothing exclusion list into a string that InStr can search. The two tests are joined
            ' by And, so both are always evaluated.
            If InStr(strContainer, TypeName(objCtrl).ToUpper) = 0 And InStr(strExcludeSingleItem & "", TypeName(objCtrl).ToUpper) = 0 Then
                'Non-Container Items
                Select Case TypeName(objCtrl).ToUpper
                    ' TextBox branch: on RemoveMyText, Save and Delete the box is disabled and
                    ' logged, EnableMe only enables it, ResetMe and DisableMe clear and disable
                    ' it, and ClearMyData clears and enables it.
                    Case "TEXTBOX"
                        Dim T As TextBox
                        T = CType(objCtrl, TextBox)
                        Dim BackColor As Color

                        ' The colour is read before Enabled changes so the same value can be put
                        ' back after disabling.
                        BackColor = T.BackColor
                        Select Case intOpr
                            ' All three operations lock the box and log its current text. Only
                            ' Delete goes on to clear it, and it does so after the text has been
                            ' captured, so the log keeps the deleted value.
                            Case ControlOperations.RemoveMyText, ControlOperations.Save, ControlOperations.Delete
                                T.Enabled = False
                                ' Puts back the colour read before disabling. The mandatory or
                                ' FormAppearance block below may still overwrite it.
                                T.BackColor = BackColor

                                If Not intOpr = ControlOperations.Lock Then
                                    'Add Operation To DBTransaction
                                    sLogData = T.Text
                                    ' LogField is the control name minus its first three
                                    ' characters, for example "txtAmount" gives "Amount". A name
                                    ' shorter than three characters makes Substring throw
                                    ' ArgumentOutOfRangeException.
                                    sLogField = T.Name.ToString.Substring(3)

                                    ' lDBCommand is a shared field that is replaced for each
                                    ' command. Each instance is handed to DBTran straight away, so
                                    ' reusing the field does not lose earlier commands.
                                    lDBCommand = New DBCommand()
                                    With lDBCommand

                                        .SPName = "spInsertLogDetails"
                                        .AddLanguageInSP = False
                                        ' The same literal token "##LogID##" is passed as the
                                        ' LogID for every log row queued in this method, declared
                                        ' as Int64.
                                        .AddParam("LogID", "##LogID##", DbType.Int64)
                                        .AddParam("LogData", sLogData, DbType.String)
                                        .AddParam("LogField", sLogField, DbType.String)
                                        .AddParam("ControlType", TypeName(T), DbType.String)
                                        .AddParam("ControlName", T.Name.ToString, DbType.String)
                                        ' The company id falls back to CompanyId only when
                                        ' iLoginCompanyId is 0. For example, iLoginCompanyId = 7
                                        ' logs 7, and iLoginCompanyId = 0 with CompanyId = 3 logs
                                        ' 3.
                                        If iLoginCompanyId = 0 Then
                                            .AddParam("CompanyId", CompanyId, DbType.Int64)
                                        Else
                                            .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                        End If
                                    End With
                                    ' Only queues the command. Nothing is written until whatever
                                    ' owns DBTran runs its commands.
                                    DBTran.AddDBCommand(lDBCommand)

                                    ' Delete clears the box only after its text has been logged.
                                    ' Save and RemoveMyText leave the text in place.
                                    If intOpr = ControlOperations.Delete Then
                                        T.Text = ""
                                    End If
                                End If
                            ' EnableMe leaves the text as it is and only makes the box editable
                            ' again.
                            Case ControlOperations.EnableMe
                                T.Enabled = True
                            ' ResetMe and DisableMe wipe the text without logging it, unlike
                            ' Delete.
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                T.Text = ""
                                T.Enabled = False
                                T.BackColor = BackColor
                            ' ClearMyData wipes the text and leaves the box editable, ready for
                            ' new input.
                            Case ControlOperations.ClearMyData
                                T.Text = ""
                                T.Enabled = True
                        End Select

                        ' Styling runs after the operation so that it overrides the colour
                        ' restored during disabling. Mandatory colours take priority, and
                        ' FormAppearance input colours and border style apply only when bSetColor
                        ' is on. Otherwise the colours are left as they were.
                        If GetMandatoryItem(CStr(objCtrl.Name)) Then
                            T.BackColor = iBackColor
                            T.ForeColor = iForeColor
                        Else
                            ' When bSetColor is off, a non-mandatory box keeps whatever colours it
                            ' already had.
                            If FormAppearance.bSetColor Then
                                T.BackColor = SetColor(FormAppearance.iInputBackColor)
                                T.ForeColor = SetColor(FormAppearance.iInputColor)
                                T.BorderStyle = FormAppearance.iTextAppear
                            End If
                        End If

                    ' RichTextBox branch: it follows the TextBox rules but toggles ReadOnly
                    ' instead of Enabled, so the control stays focusable and scrollable while
                    ' locked.
                    Case "RICHTEXTBOX"
                        Dim RT As RichTextBox
                        RT = CType(objCtrl, RichTextBox)
                        Select Case intOpr
                            Case ControlOperations.RemoveMyText, ControlOperations.Save, ControlOperations.Delete
                                ' Setting ReadOnly rather than Enabled means no colour has to be
                                ' saved and put back here.
                                RT.ReadOnly = True

                                If Not intOpr = ControlOperations.Lock Then
                                    'Add Operation To DBTransaction
                                    sLogData = RT.Text
                                    ' The same three-character prefix strip as for text boxes,
                                    ' with the same exception for names shorter than three
                                    ' characters.
                                    sLogField = RT.Name.ToString.Substring(3)

                                    lDBCommand = New DBCommand()
                                    With lDBCommand
                                        .SPName = "spInsertLogDetails"
                                        .AddLanguageInSP = False
                                        .AddParam("LogID", "##LogID##", DbType.Int64)
                                        .AddParam("LogData", sLogData, DbType.String)
                                        .AddParam("LogField", sLogField, DbType.String)
                                        .AddParam("ControlType", TypeName(RT), DbType.String)
                                        .AddParam("ControlName", RT.Name.ToString, DbType.String)
                                        If iLoginCompanyId = 0 Then
                                            .AddParam("CompanyId", CompanyId, DbType.Int64)
                                        Else
                                            .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                        End If
                                    End With
                                    DBTran.AddDBCommand(lDBCommand)

                                    ' As with text boxes, the content is cleared only on Delete
                                    ' and only after it has been logged.
                                    If intOpr = ControlOperations.Delete Then
                                        RT.Text = ""
                                    End If
                                End If
                            ' EnableMe makes the content editable again without touching it.
                            Case ControlOperations.EnableMe
                                RT.ReadOnly = False
                            ' ResetMe and DisableMe clear the content and make it read-only, with
                            ' no log row.
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                RT.Text = ""
                                RT.ReadOnly = True
                            Case ControlOperations.ClearMyData
                                RT.Text = ""
                                RT.ReadOnly = False
                        End Select

                        ' Mandatory colours win. Otherwise FormAppearance colours and border style
                        ' apply only when bSetColor is on.
                        If GetMandatoryItem(CStr(objCtrl.Name)) Then
                            RT.BackColor = iBackColor
                            RT.ForeColor = iForeColor
                        Else
                            If FormAppearance.bSetColor Then
                                RT.BackColor = SetColor(FormAppearance.iInputBackColor)
                                RT.ForeColor = SetColor(FormAppearance.iInputColor)
                                RT.BorderStyle = FormAppearance.iTextAppear
                            End If
                        End If

                    ' These two custom types are handled late-bound with no logging, so Save and
                    ' Delete leave them unchanged and only the four state operations act on them.
                    Case "CMBCURRENCY", "CTRLLOCATION"
                        ' The calls inside the With block resolve at run time on the Object, so
                        ' the control must expose Enabled and a settable Text.
                        With objCtrl
                            Select Case intOpr
                                ' RemoveMyText only disables the control and keeps its text.
                                Case ControlOperations.RemoveMyText
                                    .Enabled = False


                                Case ControlOperations.EnableMe
                                    .Enabled = True

                                Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                    .Text = ""
                                    .Enabled = False

                                Case ControlOperations.ClearMyData
                                    .Text = ""
                                    .Enabled = True
                            End Select
                        End With

                    ' Buttons hold no data, so they are never logged. Save and Delete leave
                    ' Enabled as it was, and ClearMyData enables a button just as EnableMe does.
                    Case "BUTTON"
                        Dim B As Button
                        B = CType(objCtrl, Button)
                        Select Case intOpr
                            Case ControlOperations.RemoveMyText
                                B.Enabled = False
                            Case ControlOperations.EnableMe, ControlOperations.ClearMyData
                                B.Enabled = True
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                B.Enabled = False
                        End Select

                        ' Button colours ignore the mandatory flag and apply only when bSetColor
                        ' is on.
                        If FormAppearance.bSetColor Then
                            B.BackColor = SetColor(FormAppearance.iButtonBackColor)
                            B.ForeColor = SetColor(FormAppearance.iButtonColor)
                        End If

                    ' ListBox branch: unlike the other input controls, ResetMe and DisableMe share
                    ' the locking path, and RemoveMyText disables the list without logging it.
                    Case "LISTBOX"
                        Dim L As ListBox
                        L = CType(objCtrl, ListBox)
                        Dim BackColor As Color
                        BackColor = L.BackColor
                        Select Case intOpr
                            ' None of these five operations clears the list's items or selection.
                            ' They only disable the control and put back its colour.
                            Case ControlOperations.RemoveMyText, ControlOperations.ResetMe, ControlOperations.Delete, ControlOperations.DisableMe, ControlOperations.Save
                                L.Enabled = False
                                L.BackColor = BackColor

                                ' Only Save and Delete write a log row here. RemoveMyText, ResetMe
                                ' and DisableMe only lock the list.
                                If intOpr = ControlOperations.Save Or intOpr = ControlOperations.Delete Then
                                    'Add Operation To DBTransaction
                                    sLogData = L.Text
                                    ' ListBox.Text gives the selected item's text, which is what
                                    ' gets logged, and the field name again drops the first three
                                    ' characters of the control name.
                                    sLogField = L.Name.ToString.Substring(3)

                                    lDBCommand = New DBCommand()
                                    With lDBCommand

                                        .SPName = "spInsertLogDetails"
                                        .AddLanguageInSP = False
                                        .AddParam("LogID", "##LogID##", DbType.Int64)
                                        .AddParam("LogData", sLogData, DbType.String)
                                        .AddParam("LogField", sLogField, DbType.String)
                                        .AddParam("ControlType", TypeName(L), DbType.String)
                                        .AddParam("ControlName", L.Name.ToString, DbType.String)
                                        If iLoginCompanyId = 0 Then
                                            .AddParam("CompanyId", CompanyId, DbType.Int64)
                                        Else
                                            .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                        End If
                                    End With
                                    DBTran.AddDBCommand(lDBCommand)

                                End If

                            ' EnableMe and ClearMyData both just re-enable the list. Items and
                            ' selection are kept.
                            Case ControlOperations.EnableMe, ControlOperations.ClearMyData
                                L.Enabled = True
                        End Select

                        ' Mandatory colours win. Otherwise FormAppearance input colours and border
                        ' style apply only when bSetColor is on.
                        If GetMandatoryItem(CStr(objCtrl.Name)) Then
                            L.BackColor = iBackColor
                            L.ForeColor = iForeColor
                        Else
                            If FormAppearance.bSetColor Then
                                L.BackColor = SetColor(FormAppearance.iInputBackColor)
                                L.ForeColor = SetColor(FormAppearance.iInputColor)
                                L.BorderStyle = FormAppearance.iTextAppear
                            End If
                        End If

                    ' ComboBox branch: it logs like the text box branch but clears values in a way
                    ' that depends on DropDownStyle.
                    Case "COMBOBOX"
                        Dim C As ComboBox
                        C = CType(objCtrl, ComboBox)
                        Dim BackColor As Color
                        BackColor = C.BackColor
                        Select Case intOpr
                            ' The combo is logged first, and on Delete it is cleared, before being
                            ' disabled at the end of this case.
                            Case ControlOperations.RemoveMyText, ControlOperations.Save, ControlOperations.Delete

                                If Not intOpr = ControlOperations.Lock Then
                                    ' The visible text is logged, meaning the displayed value and
                                    ' not any bound SelectedValue.
                                    sLogData = C.Text
                                    sLogField = C.Name.ToString.Substring(3)

                                    lDBCommand = New DBCommand()
                                    With lDBCommand

                                        .SPName = "spInsertLogDetails"
                                        .AddLanguageInSP = False
                                        .AddParam("LogID", "##LogID##", DbType.Int64)
                                        .AddParam("LogData", sLogData, DbType.String)
                                        .AddParam("LogField", sLogField, DbType.String)
                                        .AddParam("ControlType", TypeName(C), DbType.String)
                                        .AddParam("ControlName", C.Name.ToString, DbType.String)
                                        If iLoginCompanyId = 0 Then
                                            .AddParam("CompanyId", CompanyId, DbType.Int64)
                                        Else
                                            .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                        End If
                                    End With
                                    DBTran.AddDBCommand(lDBCommand)

                                    ' On Delete the combo is cleared only after its text has been
                                    ' captured for the log.
                                    If intOpr = ControlOperations.Delete Then
                                        ' A DropDownList combo can only show values from its own
                                        ' items, so it is cleared by dropping the selection to
                                        ' index -1. The editable styles are cleared by blanking
                                        ' Text.
                                        If C.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList Then
                                            C.SelectedIndex = -1
                                        Else
                                            C.Text = ""
                                        End If

                                    End If
                                End If

                                ' The combo is disabled and its colour restored after logging, for
                                ' all three operations.
                                C.Enabled = False
                                C.BackColor = BackColor
                            Case ControlOperations.EnableMe
                                C.Enabled = True
                            ' ResetMe and DisableMe use the same style-dependent clearing as
                            ' Delete, but write no log row.
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                If C.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList Then
                                    C.SelectedIndex = -1
                                Else
                                    C.Text = ""
                                End If
                                C.Enabled = False
                                C.BackColor = BackColor
                            ' ClearMyData enables the combo and then clears it in the same
                            ' style-dependent way.
                            Case ControlOperations.ClearMyData
                                C.Enabled = True
                                If C.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList Then
                                    C.SelectedIndex = -1

                                Else
                                    C.Text = ""
                                End If

                        End Select
                        ' A ComboBox has no BorderStyle, so only the colours are applied, and
                        ' mandatory colours take priority over the FormAppearance ones.
                        If GetMandatoryItem(CStr(objCtrl.Name)) Then
                            C.BackColor = iBackColor
                            C.ForeColor = iForeColor
                        Else
                            If FormAppearance.bSetColor Then
                                C.BackColor = SetColor(FormAppearance.iInputBackColor)
                                C.ForeColor = SetColor(FormAppearance.iInputColor)
                            End If
                        End If

                    ' CheckBox branch: its logged value is the checked state, and the appearance
                    ' block is not applied, so only the colour restore during locking affects its
                    ' look.
                    Case "CHECKBOX"
                        Dim chk As CheckBox
                        chk = CType(objCtrl, CheckBox)
                        Dim BackColor As Color
                        BackColor = chk.BackColor
                        Select Case intOpr
                            ' The checked state is captured and queued before Delete unticks the
                            ' box, and all three operations then disable it.
                            Case ControlOperations.RemoveMyText, ControlOperations.Save, ControlOperations.Delete

                                If Not intOpr = ControlOperations.Lock Then
                                    'Add Operation To DBTransaction
                                    sLogData = CStr(chk.Checked)
                                    ' LogField is the check box caption rather than the trimmed
                                    ' control name, and LogData is CStr(Boolean), which gives
                                    ' "True" or "False".
                                    sLogField = chk.Text

                                    lDBCommand = New DBCommand()
                                    With lDBCommand

                                        .SPName = "spInsertLogDetails"
                                        .AddLanguageInSP = False
                                        .AddParam("LogID", "##LogID##", DbType.Int64)
                                        .AddParam("LogData", sLogData, DbType.String)
                                        .AddParam("LogField", sLogField, DbType.String)
                                        .AddParam("ControlType", TypeName(chk), DbType.String)
                                        .AddParam("ControlName", chk.Name.ToString, DbType.String)
                                        If iLoginCompanyId = 0 Then
                                            .AddParam("CompanyId", CompanyId, DbType.Int64)
                                        Else
                                            .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                        End If
                                    End With
                                    DBTran.AddDBCommand(lDBCommand)
                                    ' Delete unticks the box after its state has been logged.
                                    If intOpr = ControlOperations.Delete Then
                                        chk.Checked = False
                                    End If
                                End If
                                ' The colour is read before disabling and then put back.
                                chk.Enabled = False
                                chk.BackColor = BackColor
                            Case ControlOperations.EnableMe
                                chk.Enabled = True
                            ' ResetMe and DisableMe untick the box without logging it.
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                chk.Checked = False
                                chk.Enabled = False
                                chk.BackColor = BackColor
                            Case ControlOperations.ClearMyData
                                chk.Checked = False
                                chk.Enabled = True
                        End Select

                    ' RadioButton branch: it logs the same way as the check boxes but applies no
                    ' colours at all.
                    Case "RADIOBUTTON"
                        Dim R As RadioButton
                        R = CType(objCtrl, RadioButton)

                        Select Case intOpr
                            ' The checked state is logged, and on Delete the button is then
                            ' unchecked. All three operations leave the button disabled.
                            Case ControlOperations.RemoveMyText, ControlOperations.Save, ControlOperations.Delete
                                If Not intOpr = ControlOperations.Lock Then
                                    'Add Operation To DBTransaction
                                    sLogData = CStr(R.Checked)
                                    ' As with check boxes, the caption becomes the LogField. Two
                                    ' radio buttons with the same caption would therefore produce
                                    ' log rows with the same field.
                                    sLogField = R.Text

                                    lDBCommand = New DBCommand()
                                    With lDBCommand

                                        .SPName = "spInsertLogDetails"
                                        .AddLanguageInSP = False
                                        .AddParam("LogID", "##LogID##", DbType.Int64)
                                        .AddParam("LogData", sLogData, DbType.String)
                                        .AddParam("LogField", sLogField, DbType.String)
                                        .AddParam("ControlType", TypeName(R), DbType.String)
                                        .AddParam("ControlName", R.Name.ToString, DbType.String)
                                        If iLoginCompanyId = 0 Then
                                            .AddParam("CompanyId", CompanyId, DbType.Int64)
                                        Else
                                            .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                        End If
                                    End With
                                    DBTran.AddDBCommand(lDBCommand)
                                    If intOpr = ControlOperations.Delete Then
                                        R.Checked = False
                                    End If
                                End If
                                ' Disabling comes after logging, so the captured state is the one
                                ' shown before the operation.
                                R.Enabled = False
                            Case ControlOperations.EnableMe
                                R.Enabled = True
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                R.Checked = False
                                R.Enabled = False
                            Case ControlOperations.ClearMyData
                                R.Checked = False
                                R.Enabled = True
                        End Select

                    ' DateTimePicker branch: the display format is set first, then the operation
                    ' runs, then the colours.
                    Case "DATETIMEPICKER"
                        Dim dtp As DateTimePicker
                        dtp = CType(objCtrl, DateTimePicker)

                        ' Unless CustomDateFormat is set, every picker is switched to the shared
                        ' sDatePickerFormat pattern each time this runs.
                        If Not CustomDateFormat Then
                            dtp.Format = System.Windows.Forms.DateTimePickerFormat.Custom
                            dtp.CustomFormat = sDatePickerFormat
                        End If


                        ' All three operations log the picker's value and then disable it, and
                        ' Delete also resets it to today.
                        Select Case intOpr
                            Case ControlOperations.RemoveMyText, ControlOperations.Save, ControlOperations.Delete
                                If Not intOpr = ControlOperations.Lock Then
                                    'Add Operation To DBTransaction
                                    sLogData = CStr(dtp.Value)
                                    ' The field name drops the first three characters of the
                                    ' control name, so "dtpStart" gives "Start".
                                    sLogField = dtp.Name.ToString.Substring(3)

                                    lDBCommand = New DBCommand()
                                    With lDBCommand

                                        .SPName = "spInsertLogDetails"
                                        .AddLanguageInSP = False
                                        .AddParam("LogID", "##LogID##", DbType.Int64)
                                        ' LogData is sent as a DateTime parameter, unlike the
                                        ' string LogData used by the other controls.
                                        .AddParam("LogData", dtp.Value, DbType.DateTime)
                                        .AddParam("LogField", sLogField, DbType.String)
                                        .AddParam("ControlType", TypeName(dtp), DbType.String)
                                        .AddParam("ControlName", dtp.Name.ToString, DbType.String)
                                        If iLoginCompanyId = 0 Then
                                            .AddParam("CompanyId", CompanyId, DbType.Int64)
                                        Else
                                            .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                        End If
                                    End With
                                    DBTran.AddDBCommand(lDBCommand)
                                    ' Delete resets to today's date at midnight, while ResetMe,
                                    ' DisableMe and ClearMyData below use Now, which includes the
                                    ' current time.
                                    If intOpr = ControlOperations.Delete Then
                                        dtp.Value = Now.Date
                                    End If
                                End If
                                dtp.Enabled = False
                            Case ControlOperations.EnableMe
                                dtp.Enabled = True
                            ' ResetMe and DisableMe set the value to the current date and time and
                            ' disable the picker.
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                dtp.Enabled = False
                                dtp.Value = Now
                            Case ControlOperations.ClearMyData
                                dtp.Enabled = True
                                dtp.Value = Now
                        End Select

                        ' Mandatory colours win. Otherwise FormAppearance input colours apply only
                        ' when bSetColor is on.
                        If GetMandatoryItem(CStr(objCtrl.Name)) Then
                            dtp.BackColor = iBackColor
                            dtp.ForeColor = iForeColor
                        Else
                            If FormAppearance.bSetColor Then
                                dtp.BackColor = SetColor(FormAppearance.iInputBackColor)
                                dtp.ForeColor = SetColor(FormAppearance.iInputColor)
                            End If
                        End If

                    ' Classic flex grid branch: it formats columns, resets colours, handles the
                    ' operation and then applies FormAppearance colours. Save, Delete and
                    ' RemoveMyText queue one SpInsertGridDetails command per data cell.
                    Case "C1FLEXGRIDCLASSIC"
                        'COlumn Format
                        Dim fgc As Object
                        ' Decimal columns get FormatDecimal() and DateTime columns get
                        ' DateTimePickerformat, the latter only when CustomDateFormat is off.
                        ' Columns with no DataType are skipped.
                        For Each fgc In objCtrl.ColumnCollection
                            If fgc.DataType Is Nothing Then Continue For
                            If fgc.DataType.ToString = "System.Decimal" Then
                                fgc.Format = FormatDecimal()
                            ElseIf fgc.DataType.ToString = "System.DateTime" And Not CustomDateFormat Then
                                fgc.Format = DateTimePickerformat
                            End If
                        Next

                        'Colors
                        objCtrl.BackColor = Color.White
                        ' Both row colours are reset to white first, so that without bSetColor the
                        ' grid does not keep earlier alternating colours.
                        objCtrl.BackColorAlternate = Color.White

                        'Set Rows
                        Select Case intOpr
                            ' All three operations dump the grid's data rows cell by cell and then
                            ' lock editing. Delete also cuts the grid back to one row.
                            Case ControlOperations.RemoveMyText, ControlOperations.Save, ControlOperations.Delete
                                If Not intOpr = ControlOperations.Lock Then
                                    ' When new rows can be added, CheckPartialDataInGrid is called
                                    ' with -1, -1 before the rows are counted, so that routine can
                                    ' act on half-filled rows first.
                                    If objCtrl.AllowAddNew Then
                                        CheckPartialDataInGrid(objCtrl, -1, -1)
                                    End If
                                    ' The row and column counters are Short, so a grid with more
                                    ' than 32767 rows or columns overflows these loops.
                                    Dim iRowRun As Short
                                    Dim iRowFrom As Short
                                    ' The scan starts with the last row as its end and with row 1
                                    ' as its start, because row 0 is the fixed header. With no
                                    ' fixed rows the scan starts at row 0.
                                    iRowFrom = objCtrl.Rows - 1
                                    iRowRun = 1
                                    If objCtrl.FixedRows = 0 Then iRowRun = 0
                                    'If the last row is blank
                                    Try
                                        ' The last row is left out when its first non-fixed cell
                                        ' is blank or cannot be read. For example, with Rows = 5,
                                        ' one fixed row and a blank last row, rows 1 to 3 are
                                        ' logged.
                                        If objCtrl.item(objCtrl.Rows - 1, objCtrl.FixedCols) & "" = "" Then
                                            iRowFrom = objCtrl.Rows - 2
                                        End If
                                    Catch ex As Exception
                                        ' If reading the last row throws, it is treated as blank
                                        ' and left out.
                                        iRowFrom = objCtrl.Rows - 2
                                    End Try

                                    Dim iRow As Short
                                    Dim iColNo As Short
                                    Dim sDataType As String
                                    ' Every cell from the first non-fixed column to the last gets
                                    ' its own command. Three data rows by four columns, for
                                    ' example, queue 12 commands. If iRowFrom is below iRowRun,
                                    ' the loop runs zero times.
                                    For iRow = iRowRun To iRowFrom
                                        For iColNo = objCtrl.FixedCols To objCtrl.Cols - 1
                                            ' A column with no DataType is logged with an empty
                                            ' DataType string.
                                            If objCtrl.ColumnCollection(iColNo).datatype Is Nothing Then
                                                sDataType = ""
                                            Else
                                                sDataType = CStr(objCtrl.ColumnCollection(iColNo).datatype.ToString)
                                            End If
                                            lDBCommand = New DBCommand()
                                            With lDBCommand

                                                .SPName = "SpInsertGridDetails"
                                                .AddLanguageInSP = False
                                                .AddParam("LogID", "##LogID##", DbType.Int64)
                                                .AddParam("GridName", objCtrl.name().ToString & "", DbType.String)
                                                .AddParam("ColumnName", objCtrl.ColumnCollection(iColNo).Name & "", DbType.String)
                                                ' Empty and DBNull cells are logged as "" rather
                                                ' than passed through as null. Because And does not
                                                ' short-circuit, both conditions are evaluated every
                                                ' time.
                                                If objCtrl.item(iRow, iColNo) IsNot Nothing And Not IsDBNull(objCtrl.item(iRow, iColNo)) Then
                                                    .AddParam("ColumnData", CStr(objCtrl.item(iRow, iColNo).ToString) & "", DbType.String)
                                                Else
                                                    .AddParam("ColumnData", "", DbType.String)
                                                End If
                                                ' Column visibility is stored as 1 or 0, so hidden
                                                ' columns are logged as well and can be told apart.
                                                .AddParam("Visible", IIf(objCtrl.ColumnCollection(iColNo).visible = True, 1, 0), DbType.Int64)
                                                .AddParam("GridRow", iRow, DbType.Int64)
                                                .AddParam("GridCol", iColNo, DbType.Int64)
                                                .AddParam("DataType", sDataType & "", DbType.String)
                                                ' The caption is whatever sits in row 0. When the
                                                ' grid has no fixed rows, that is the first data
                                                ' row's value.
                                                .AddParam("ColumnCaption", objCtrl.item(0, iColNo) & "", DbType.String)
                                                If iLoginCompanyId = 0 Then
                                                    .AddParam("CompanyId", CompanyId, DbType.Int64)
                                                Else
                                                    .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                                End If
                                            End With
                                            DBTran.AddDBCommand(lDBCommand)

                                        Next iColNo
                                    Next iRow
                                    ' Delete turns editing on just long enough to cut the grid to
                                    ' one row, the header, and the line after this block then
                                    ' locks it again.
                                    If intOpr = ControlOperations.Delete Then
                                        objCtrl.AllowEditing = True
                                        objCtrl.Rows = 1
                                    End If
                                End If
                                ' All three operations end with the grid read-only, whatever
                                ' happened to its rows.
                                objCtrl.AllowEditing = False
                            Case ControlOperations.EnableMe
                                objCtrl.AllowEditing = True
                            ' ResetMe and DisableMe drop every row after row 0 without logging
                            ' them and make the grid read-only.
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                objCtrl.Rows = 1
                                objCtrl.AllowEditing = False
                            Case ControlOperations.ClearMyData
                                objCtrl.AllowEditing = True
                                objCtrl.Rows = 1
                        End Select

                        ' With bSetColor on, the FormAppearance grid colours replace the white
                        ' defaults set above.
                        If FormAppearance.bSetColor Then
                            objCtrl.BackColor = SetColor(FormAppearance.iGridBackColor1)
                            objCtrl.BackColorAlternate = SetColor(FormAppearance.iGridBackColor2)
                            objCtrl.ForeColor = SetColor(FormAppearance.iGridColor1)
                        End If

                    ' The tax grids are driven late-bound and never logged, so Save and Delete
                    ' leave them unchanged.
                    Case "TAXGRID", "TAXGRIDTEMPLATE"
                        Select Case intOpr
                            ' RemoveMyText only stops editing and keeps the rows.
                            Case ControlOperations.RemoveMyText
                                objCtrl.AllowEditing = False
                            Case ControlOperations.EnableMe
                                objCtrl.AllowEditing = True
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                objCtrl.Rows = 1
                                objCtrl.AllowEditing = False
                            Case ControlOperations.ClearMyData
                                objCtrl.AllowEditing = True
                                objCtrl.Rows = 1
                        End Select

                    ' The tax-save control is handled through its own ClearMyData method and its
                    ' named child controls, all late-bound.
                    Case "TAXSAVE"
                        ' Boolvar starts False, so every operation other than EnableMe and
                        ' ClearMyData, including Save, Delete and RemoveMyText, disables the four
                        ' child controls below.
                        Dim Boolvar As Boolean = False
                        Select Case intOpr
                            Case ControlOperations.EnableMe
                                Boolvar = True
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                ' ResetMe and DisableMe clear the control's data and untick
                                ' chkManual, and the child controls then end up disabled.
                                objCtrl.ClearMyData()
                                objCtrl.chkManual.Checked = False
                            Case ControlOperations.ClearMyData
                                Boolvar = True
                                objCtrl.ClearMyData()
                                objCtrl.chkManual.Checked = False
                        End Select
                        ' The enable state of all four children is set in one place from Boolvar,
                        ' after the Select has run.
                        objCtrl.txtCode.Enabled = Boolvar
                        objCtrl.cmdTemplate.Enabled = Boolvar
                        objCtrl.txttemplate.Enabled = Boolvar
                        objCtrl.chkManual.Enabled = Boolvar

                    ' This case matches only when the upper-cased type name equals the value of
                    ' sUserControls. Matching controls follow the generic enable, disable and
                    ' ClearObject rules and are never logged.
                    Case sUserControls
                        Select Case intOpr
                            Case ControlOperations.RemoveMyText
                                objCtrl.Enabled = False
                            Case ControlOperations.EnableMe
                                objCtrl.Enabled = True
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                objCtrl.Enabled = False
                                ' ResetMe and DisableMe disable the control first and then hand it
                                ' to ClearObject to empty it.
                                ClearObject(objCtrl)
                            Case ControlOperations.ClearMyData
                                objCtrl.Enabled = True
                                ClearObject(objCtrl)
                        End Select

                    ' The named user controls follow the same enable and ClearObject rules as
                    ' sUserControls, with no logging.
                    Case "UCCLIENT", "UCSYMBOL", "UCVENUE", "UCSYMBOL_VEMUE", "UCSETTLEMENT", "REGIONLOCATION", "CTRLLOCATION", "REPORTBTN"

                        Select Case intOpr
                            Case ControlOperations.RemoveMyText
                                objCtrl.Enabled = False
                            Case ControlOperations.EnableMe
                                objCtrl.Enabled = True
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                objCtrl.Enabled = False
                                ClearObject(objCtrl)
                            Case ControlOperations.ClearMyData
                                objCtrl.Enabled = True
                                ClearObject(objCtrl)
                        End Select

                    Case "C1FLEXGRID"
                        'COlumn Format
                        For Each fgc As Object In objCtrl.Cols
                            ' Column formatting works as in the classic grid, but goes through the
                            ' Cols collection and skips columns with no DataType.
                            If fgc.DataType Is Nothing Then Continue For
                            If fgc.DataType.ToString = "System.Decimal" Then
                                fgc.Format = FormatDecimal()
                            ElseIf fgc.DataType.ToString = "System.DateTime" And Not CustomDateFormat Then
                                fgc.Format = DateTimePickerformat
                            End If
                        Next

                        'Colors
                        objCtrl.BackColor = Color.White
                        ' The normal and Alternate style back colours are reset to white. The
                        ' bSetColor block below sets only BackColor and ForeColor, so alternate
                        ' rows stay white.
                        objCtrl.Styles.Alternate.BackColor = Color.White

                        'Set Rows
                        Select Case intOpr
                            Case ControlOperations.RemoveMyText, ControlOperations.Save, ControlOperations.Delete
                                If Not intOpr = ControlOperations.Lock Then
                                    If objCtrl.AllowAddNew Then
                                        CheckPartialDataInGrid(objCtrl, -1, -1)
                                    End If
                                    Dim iRowRun As Short
                                    Dim iRowFrom As Short
                                    ' The row range works as in the classic grid branch, but reads
                                    ' Rows.Count and Rows.Fixed: start at 1 when there is a fixed
                                    ' header row, otherwise at 0.
                                    iRowFrom = objCtrl.Rows.Count - 1
                                    iRowRun = 1
                                    If objCtrl.Rows.Fixed = 0 Then iRowRun = 0
                                    'If the last row is blank
                                    Try
                                        ' The last row is left out when its first non-fixed cell
                                        ' is blank or reading it throws. For example, Rows.Count =
                                        ' 4 with a blank last row logs rows 1 to 2.
                                        If objCtrl.item(objCtrl.Rows.Count - 1, objCtrl.Cols.Fixed) & "" = "" Then
                                            iRowFrom = objCtrl.Rows.Count - 2
                                        End If
                                    Catch ex As Exception
                                        iRowFrom = objCtrl.Rows.Count - 2
                                    End Try

                                    Dim iRow As Short
                                    Dim iColNo As Short
                                    Dim sDataType As String
                                    ' One SpInsertGridDetails command is queued per cell, from the
                                    ' first non-fixed column to the last, with the same Short
                                    ' counter range as the classic grid.
                                    For iRow = iRowRun To iRowFrom
                                        For iColNo = objCtrl.Cols.Fixed To objCtrl.Cols.Count - 1
                                            If objCtrl.Cols(iColNo).datatype Is Nothing Then
                                                sDataType = ""
                                            Else
                                                sDataType = CStr(objCtrl.Cols(iColNo).datatype.ToString)
                                            End If
                                            lDBCommand = New DBCommand()
                                            With lDBCommand

                                                .SPName = "SpInsertGridDetails"
                                                .AddLanguageInSP = False
                                                .AddParam("LogID", "##LogID##", DbType.Int64)
                                                .AddParam("GridName", objCtrl.name().ToString & "", DbType.String)
                                                .AddParam("ColumnName", objCtrl.Cols(iColNo).Name & "", DbType.String)
                                                If objCtrl.item(iRow, iColNo) IsNot Nothing And Not IsDBNull(objCtrl.item(iRow, iColNo)) Then
                                                    .AddParam("ColumnData", CStr(objCtrl.item(iRow, iColNo).ToString) & "", DbType.String)
                                                Else
                                                    .AddParam("ColumnData", "", DbType.String)
                                                End If
                                                ' Visibility is logged as 1 or 0, and the caption
                                                ' below again comes from row 0.
                                                .AddParam("Visible", IIf(objCtrl.Cols(iColNo).visible = True, 1, 0), DbType.Int64)
                                                .AddParam("GridRow", iRow, DbType.Int64)
                                                .AddParam("GridCol", iColNo, DbType.Int64)
                                                .AddParam("DataType", sDataType & "", DbType.String)
                                                .AddParam("ColumnCaption", objCtrl.item(0, iColNo) & "", DbType.String)
                                                If iLoginCompanyId = 0 Then
                                                    .AddParam("CompanyId", CompanyId, DbType.Int64)
                                                Else
                                                    .AddParam("CompanyId", iLoginCompanyId, DbType.Int64)
                                                End If
                                            End With
                                            DBTran.AddDBCommand(lDBCommand)

                                        Next iColNo
                                    Next iRow

                                    ' Delete briefly allows editing to cut the grid to its header
                                    ' row, and the line after this block then locks editing again.
                                    If intOpr = ControlOperations.Delete Then
                                        objCtrl.AllowEditing = True
                                        objCtrl.Rows.Count = 1
                                    End If
                                End If
                                objCtrl.AllowEditing = False
                            Case ControlOperations.EnableMe
                                objCtrl.AllowEditing = True
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                objCtrl.Rows.Count = 1
                                objCtrl.AllowEditing = False
                            Case ControlOperations.ClearMyData
                                objCtrl.AllowEditing = True
                                objCtrl.Rows.Count = 1
                        End Select

                        ' Only BackColor and ForeColor follow FormAppearance here, and the
                        ' alternate row colour stays at the white set above.
                        If FormAppearance.bSetColor Then
                            objCtrl.BackColor = SetColor(FormAppearance.iGridBackColor1)
                            objCtrl.ForeColor = SetColor(FormAppearance.iGridColor1)
                        End If

                    ' Any other type is only enabled, disabled or handed to ClearObject through
                    ' late-bound calls. Save and Delete leave such controls unchanged and write no
                    ' log.
                    Case Else
                        Select Case intOpr
                            Case ControlOperations.RemoveMyText
                                objCtrl.Enabled = False
                            Case ControlOperations.EnableMe
                                objCtrl.Enabled = True
                            Case ControlOperations.ResetMe, ControlOperations.DisableMe
                                objCtrl.Enabled = False
                                ClearObject(objCtrl)
                            Case ControlOperations.ClearMyData
                                objCtrl.Enabled = True
                                ClearObject(objCtrl)
                        End Select

                End Select
            End If

        Next

    End Sub

#End Region

End Class
