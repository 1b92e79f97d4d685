Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Keeps per-form grid layouts, form positions, status strip font and an order-form shortcut choice
''' in one XML document held in memory. The constructor loads that document from a DES-encrypted
''' file. Each Set or Save method edits the document and writes it back as plain XML. CloseFile
''' encrypts it again and removes the plain copy.
''' </summary>
Public Class SaveAndRestore3

    Private dir As New DirectoryInfo(Path.GetDirectoryName(Me.GetType.Assembly.Location) & "\Profile")
    ''' <summary>
    ''' Plain XML working file beside the assembly. OpenFile deletes it after loading, every Save or
    ''' Set method writes it again, and Encrypt deletes it after encrypting, so it exists on disk
    ''' only between a save and CloseFile.
    ''' </summary>
    Public m_FileName As String = Path.GetDirectoryName(Me.GetType.Assembly.Location) + "\FormDetails.xml"
    Public m_FileNameSave As String
    ''' <summary>
    ''' One document shared by every Load and Set method. All edits are made here first and reach
    ''' disk only through the Save calls at the end of each setter.
    ''' </summary>
    Private m_xmlDoc As XmlDocument
    ''' <summary>
    ''' Document element named FormInformation. Setters append new top-level nodes here, so it must
    ''' be assigned by OpenFile or LoadXML before any Save, SavePos, setColumnDetails,
    ''' setFormPosition, setStatusBarDtls or SetisOrdFrmShortCut call that needs to add a node.
    ''' </summary>
    Private m_xmlRoot As XmlNode = Nothing
    ''' <summary>
    ''' Used only inside CreateStream, where it is opened and closed in the same call.
    ''' </summary>
    Private m_fstream As FileStream

    ''' <summary>
    ''' The document object must exist before OpenFile runs, because OpenFile and the CreateStream
    ''' fallback inside Decrypt both build nodes on m_xmlDoc.
    ''' </summary>
    Public Sub New()
        m_xmlDoc = New XmlDocument
        ' With no resolver, loading does not fetch external resources such as DTDs or external
        ' entities that the XML might reference.
        m_xmlDoc.XmlResolver = Nothing

        OpenFile()
    End Sub

    ''' <summary>
    ''' Builds a brand-new plain file holding only an empty FormInformation root. Decrypt calls this
    ''' when there is no encrypted file yet, so the Load in OpenFile that follows finds valid XML.
    ''' </summary>
    Private Sub CreateStream()
        ' FileMode.Create truncates any existing file of that name, so whatever the plain file
        ' held before is replaced.
        m_fstream = New FileStream(m_FileName, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim root As XmlNode = m_xmlDoc.CreateElement("FormInformation")
        ' PrependChild puts the root first in the document, ahead of any other nodes the document
        ' may already hold.
        m_xmlDoc.PrependChild(root)
        m_xmlDoc.Save(m_fstream)
        m_fstream.Close()
    End Sub

    ''' <summary>
    ''' Reloads the plain working file without decrypting anything. If the load fails for any
    ''' reason, such as a missing file or bad XML, it writes a document with an empty
    ''' FormInformation root and loads that instead, so m_xmlRoot ends up pointing at a root
    ''' element.
    ''' </summary>
    Public Sub LoadXML()
        Try
            m_xmlDoc.Load(m_FileName)
            m_xmlRoot = m_xmlDoc.DocumentElement
        Catch ex As Exception
            Dim root As XmlNode = m_xmlDoc.CreateElement("FormInformation")
            m_xmlDoc.PrependChild(root)
            m_xmlDoc.Save(m_FileName)
            m_xmlDoc.Load(m_FileName)
            m_xmlRoot = m_xmlDoc.DocumentElement
        End Try
    End Sub


    ''' <summary>
    ''' Start-up path. Decrypt writes the plain file from the encrypted one, or creates an empty
    ''' one, then the document is loaded. The Finally block removes the plain file again, so after
    ''' this call the settings live only in m_xmlDoc and the encrypted file.
    ''' </summary>
    Public Sub OpenFile()
        ' Must come first: Load reads m_FileName, and only Decrypt fills it. If decryption fails,
        ' the file is left empty and the Load below throws into the Catch.
        Decrypt()
        Try
            m_xmlDoc.Load(m_FileName)
            m_xmlRoot = m_xmlDoc.DocumentElement

        Catch ex As Exception
            ' Fallback for an empty or unreadable plain file. It writes a fresh FormInformation
            ' root and reloads it, so m_xmlRoot is never left unset for the setters.
            Dim root As XmlNode = m_xmlDoc.CreateElement("FormInformation")
            m_xmlDoc.PrependChild(root)
            m_xmlDoc.Save(m_FileName)
            m_xmlDoc.Load(m_FileName)
            m_xmlRoot = m_xmlDoc.DocumentElement
        Finally
            ' Runs on both paths, so the plain file is removed even when it was just created by
            ' the fallback. Later setters write it again from memory.
            File.Delete(m_FileName)
        End Try
    End Sub

    ''' <summary>
    ''' Clears every child and attribute of the root in memory only. Nothing changes on disk until a
    ''' later setter or CloseFile saves.
    ''' </summary>
    Public Sub ResetDoc()
        m_xmlRoot.RemoveAll()
    End Sub

    ''' <summary>
    ''' Shut-down path. It saves the document, adds a trailing line terminator, then encrypts the
    ''' file and deletes the plain copy. Any exception here is swallowed, so a failure leaves
    ''' whatever state the file had reached.
    ''' </summary>
    Public Sub CloseFile()
        Try
            m_xmlDoc.Save(m_FileName)
            ' Opening with append set to True keeps the saved XML and only adds the terminator at
            ' the end. Encrypt then leaves out the final byte of the file, and this terminator
            ' supplies that byte.
            Dim m_strmWriter As New StreamWriter(m_FileName, True)
            m_strmWriter.WriteLine()
            m_strmWriter.Close()

            ' Must follow the save and the append, because Encrypt reads the plain file from disk,
            ' not from m_xmlDoc.
            Encrypt()


        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Reads the whole plain file and writes it through a DES encryptor into the file
    ''' FormInformation beside the assembly, replacing any earlier version. The plain file is
    ''' deleted only after every stream is closed. On any exception the error is logged, and the
    ''' plain file can remain.
    ''' </summary>
    Public Sub Encrypt()

        Try
            Dim dataToBeEncrypt As Byte()
            Dim cryptStream As CryptoStream
            Dim token As DESCryptoServiceProvider
            Dim transform As ICryptoTransform
            Dim txtStream As FileStream = New FileStream(m_FileName, FileMode.Open, FileAccess.Read)
            ' FileMode.Create overwrites the previous encrypted file, so only the latest settings
            ' are kept.
            Dim formStream As FileStream = New FileStream(Path.GetDirectoryName(Me.GetType.Assembly.Location) & "\FormInformation", FileMode.Create, FileAccess.Write)

            'encrypting the text file 
            token = DES.Create
            ' DES needs an 8-byte key and an 8-byte IV. Eight ASCII characters give exactly 8
            ' bytes for each, and the same bytes serve as both key and IV. Decrypt must use
            ' identical values, or its padding check fails and it falls into its Catch.
            token.Key = Encoding.ASCII.GetBytes("adbdyieo")
            token.IV = Encoding.ASCII.GetBytes("adbdyieo")

            transform = token.CreateEncryptor
            cryptStream = New CryptoStream(formStream, transform, CryptoStreamMode.Write)
            ' ReDim takes an upper bound, so a bound of Length - 2 allocates Length - 1 bytes. For
            ' a 500-byte file, 499 bytes are read and encrypted, and the last byte, which is part
            ' of the terminator CloseFile appended, is left out. A file of 0 bytes gives a bound
            ' of -2, which throws and is logged.
            ReDim dataToBeEncrypt(CInt(txtStream.Length - 2))
            Call txtStream.Read(dataToBeEncrypt, 0, dataToBeEncrypt.Length)
            Call cryptStream.Write(dataToBeEncrypt, 0, dataToBeEncrypt.Length)
            ' Closing the CryptoStream writes the final padded block and also closes formStream.
            ' Without it, the encrypted file would be cut short and Decrypt would fail.
            cryptStream.Close()
            txtStream.Close()
            formStream.Close()
            ' Removing the plain file only after success means a failed encryption leaves the
            ' readable settings on disk for the next run.
            File.Delete(m_FileName)
        Catch ex As Exception
            gCommModule.pLogger.WriteLine(Logging.LogType.Error, " Error in Encrypt Form Info  : " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the plain working file from the encrypted FormInformation file. If there is no
    ''' encrypted file, it writes an empty-root document instead. If decryption throws, the streams
    ''' are closed and m_FileName is left as the empty file the writer created, which makes the Load
    ''' in OpenFile fail and use its own fallback.
    ''' </summary>
    Public Sub Decrypt()


        Dim formStream As FileStream
        Dim cryptStream As CryptoStream
        Dim token As DESCryptoServiceProvider
        Dim transform As ICryptoTransform
        Dim reader As StreamReader
        Dim writer As StreamWriter = Nothing

        Try


            ' Created before the existence check, so m_FileName is always created or truncated,
            ' even on the path that then deletes it.
            writer = New StreamWriter(m_FileName)


            token = DES.Create

            token.Key = Encoding.ASCII.GetBytes("adbdyieo")
            token.IV = Encoding.ASCII.GetBytes("adbdyieo")

            ' Uses the same DES defaults and the same key and IV as Encrypt. A file written with
            ' different settings fails when the reader reaches the padded final block.
            transform = token.CreateDecryptor

            ' decryipting the file 
            If File.Exists(Path.GetDirectoryName(Me.GetType.Assembly.Location) & "\FormInformation") Then
                formStream = New FileStream(Path.GetDirectoryName(Me.GetType.Assembly.Location) & "\FormInformation", FileMode.Open, FileAccess.Read)
                cryptStream = New CryptoStream(formStream, transform, CryptoStreamMode.Read)
                reader = New StreamReader(cryptStream)
                ' Reads the decrypted bytes as text through StreamReader and writes that text
                ' straight into the plain file. The byte Encrypt left out was a line terminator,
                ' so the XML itself is complete.
                writer.Write(reader.ReadToEnd())
                writer.Close()
                formStream.Close()

                ' Leaves before the code below, which would otherwise delete the file just written
                ' and replace it with an empty document.
                Exit Sub
            End If
            ' The writer must be closed before the file can be deleted. Deleting it lets
            ' CreateStream start from a new file.
            writer.Close()
            File.Delete(m_FileName)
            ' First run, or the encrypted file was removed: the result is a plain file holding
            ' only the FormInformation root.
            CreateStream()


        Catch ex As Exception
            ' Releases the plain file so the Load and the Finally delete in OpenFile can open it.
            ' Its contents at this point may be empty or partial.
            If writer IsNot Nothing Then writer.Close()
            If formStream IsNot Nothing Then formStream.Close() ' a file it cannot decrypt stays open otherwise
        End Try
    End Sub

    'To load Column width, Visibility  User changed when reopens the form
    Public Sub LoadCols(ByVal FormName As String, ByVal cFlex As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal cFlex1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef Columns As Dictionary(Of String, Boolean), ByRef width As List(Of Integer))
        ' Finds the Form element whose Name equals FormName and reads every Column of each
        ' ColumnDetails under it. Each column's visibility goes into Columns, and only visible
        ' columns add their width to width, so for four columns with one hidden, Columns gets 4
        ' entries and width gets 3. The lists are appended to, not cleared.
        Try
            Dim xNode As XmlNode
            Dim xNodeDet As XmlNode
            Dim xNodeCol As XmlNode
            Dim xNodeColumn As XmlNode
            Dim xnod As XmlNodeList
            Dim xnodDetails As XmlNodeList
            Dim xnodColumns As XmlNodeList
            Dim Name As String = Nothing
            Dim ColName As String
            Dim IsVisible As Boolean
            Dim ColWidth As Integer
            Dim xNodeColorFont As XmlNode
            Dim cName As String = Nothing
            Dim isVisiblecol As Boolean = Boolean.Parse("True")

            Dim HeadBackColor As String
            Dim HeadFont As String
            Dim HeadFontColor As String
            Dim Font As String
            Dim FontColor As String
            Dim BackColor As String
            Dim BackAltColor As String
            Dim GridBkClr As String
            Dim GridRowClr As String
            Dim FrmWidth As String
            Dim FrmHeight As String
            Dim FrmXval As String
            Dim FrmYval As String


            ' Layouts written by Save and SavePos sit under Form elements. setColumnDetails writes
            ' under FormColumnDetails, which LoadColumnDtls reads instead.
            xnod = m_xmlDoc.SelectNodes("/FormInformation/Form")
            If xnod Is Nothing = False Then

                If xnod.Count = 0 Then
                    Exit Sub
                Else

                    For Each xNode In xnod
                        ' A Form element without a Name attribute makes GetNamedItem return
                        ' Nothing, so reading Value throws and the Catch ends the method with
                        ' whatever was collected.
                        Name = xNode.Attributes.GetNamedItem("Name").Value ' To get Form Name

                        If Name.Equals(FormName) Then
                            ' The name is inserted into an XPath string literal. A name holding a
                            ' single quote produces an invalid expression, and the exception is
                            ' swallowed by the Catch.
                            xnodDetails = m_xmlDoc.SelectNodes("/FormInformation/Form[@Name='" & Name & "']/ColumnDetails")
                            If xnodDetails Is Nothing = False AndAlso xnodDetails.Count <> 0 Then
                                For Each xNodeDet In xnodDetails
                                    cName = xNodeDet.Attributes.GetNamedItem("Name").Value ' to get C1FlexGrid Control Name
                                    xNodeCol = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & Name & "']/ColumnDetails[@Name='" & cName & "']")
                                    If xNodeCol Is Nothing = False Then
                                        ' ".//Column" selects Column elements at any depth below
                                        ' this ColumnDetails node, in document order, which
                                        ' matches the order Column_Save and InitSave wrote them.
                                        xnodColumns = xNodeCol.SelectNodes(".//Column")
                                        If xnodColumns Is Nothing = False Then
                                            For Each xNodeColumn In xnodColumns
                                                ColName = xNodeColumn.Attributes.GetNamedItem("Name").Value ' to get Column Name
                                                ' Boolean.Parse accepts the "True" and "False" text
                                                ' the save methods write. Any other text throws and
                                                ' stops the whole load.
                                                IsVisible = Boolean.Parse(xNodeColumn.Attributes.GetNamedItem("Visible").Value)
                                                ColWidth = Integer.Parse(xNodeColumn.Attributes.GetNamedItem("Width").Value)
                                                ' Widths of hidden columns are skipped, so the
                                                ' positions in width line up only with the visible
                                                ' columns, in saved order.
                                                If IsVisible = True Then
                                                    width.Add(ColWidth)
                                                End If

                                                ' Dictionary.Add throws on a repeated key. If two
                                                ' grids saved under the same form share a column
                                                ' name, the second one throws, and the method stops
                                                ' with only part of the data.
                                                Columns.Add(ColName, IsVisible) ' Adding each Column Properities into Columns Collection
                                            Next
                                        End If
                                    End If
                                Next

                                xnodDetails = Nothing
                                xnodDetails = m_xmlDoc.SelectNodes("/FormInformation/Form[@Name='" & Name & "']/ColorFont")

                                If xnodDetails Is Nothing = False Then
                                    For Each xNodeColorFont In xnodDetails
                                        cName = xNodeColorFont.Attributes.GetNamedItem("Name").Value
                                        xNodeCol = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & Name & "']/ColorFont[@Name='" & cName & "']/ColorFontDetails")
                                        If xNodeCol Is Nothing = False Then

                                            HeadBackColor = xNodeCol.Attributes.GetNamedItem("HeadColor").Value
                                            HeadFont = xNodeCol.Attributes.GetNamedItem("HeadFont").Value
                                            HeadFontColor = xNodeCol.Attributes.GetNamedItem("HeadFontColor").Value
                                            Font = xNodeCol.Attributes.GetNamedItem("Font").Value
                                            FontColor = xNodeCol.Attributes.GetNamedItem("FontColor").Value
                                            BackColor = xNodeCol.Attributes.GetNamedItem("BackColor").Value
                                            BackAltColor = xNodeCol.Attributes.GetNamedItem("BackColorAlternate").Value
                                            GridBkClr = xNodeCol.Attributes.GetNamedItem("GridBackColor").Value
                                            GridRowClr = xNodeCol.Attributes.GetNamedItem("GridCellCheck").Value
                                            FrmWidth = xNodeCol.Attributes.GetNamedItem("FormWidth").Value
                                            FrmHeight = xNodeCol.Attributes.GetNamedItem("FormHeight").Value
                                            FrmXval = xNodeCol.Attributes.GetNamedItem("FrmXvalue").Value
                                            FrmYval = xNodeCol.Attributes.GetNamedItem("FrmYvalue").Value

                                        End If
                                    Next

                                End If

                            End If
                        End If
                    Next

                End If
            End If


        Catch ex As Exception

        End Try
    End Sub


    'To Load Form Position which user changed the form position
    Public Sub LoadFormPosition(ByVal frmPos As Form, ByRef xVal As String, ByRef yVal As String, ByRef isItalic As Boolean, ByRef isBold As Boolean)
        ' Looks up the FormPositionDetails element whose FormName equals the form's Name and
        ' copies its saved coordinates and font flags into the ByRef arguments. When nothing
        ' matches, the arguments keep the values the caller passed in.
        Dim Name As String = Nothing
        Dim xNodeCol As XmlNode
        ' Runs before the Try, but SelectNodes with a fixed, valid expression returns an empty
        ' list when nothing matches rather than throwing.
        Dim xnodFormPos As XmlNodeList = m_xmlDoc.SelectNodes("/FormInformation/FormPositionDetails")
        Try
            If xnodFormPos Is Nothing = False Then
                If xnodFormPos.Count = 0 Then
                    Exit Sub
                Else
                    For Each xNode As XmlNode In xnodFormPos
                        Name = xNode.Attributes.GetNamedItem("FormName").Value
                        If Name.Equals(frmPos.Name) = True Then

                            ' setFormPosition and position each store exactly one FormPosVal under
                            ' FormPosition, so the single-node query finds that saved entry.
                            xNodeCol = m_xmlDoc.SelectSingleNode("/FormInformation/FormPositionDetails[@FormName='" & Name & "']/FormPosition/FormPosVal")
                            If xNodeCol Is Nothing = False Then
                                ' Coordinates are returned as the stored text, for example "120"
                                ' and "45", and the caller converts them.
                                xVal = xNodeCol.Attributes.GetNamedItem("FormXvalue").Value
                                yVal = xNodeCol.Attributes.GetNamedItem("FormYvalue").Value
                                ' Values were written with Boolean.ToString, so they parse back.
                                ' Bad text throws, and the Catch leaves isBold at its incoming
                                ' value while xVal and yVal may already be set.
                                isItalic = Boolean.Parse(xNodeCol.Attributes.GetNamedItem("isItalic").Value)
                                isBold = Boolean.Parse(xNodeCol.Attributes.GetNamedItem("isBold").Value)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    'To load Status Strip Text Font
    Public Sub LoadStatusBarFont(ByRef fntName As String, ByRef fntSize As Single, ByRef isBold As Boolean, ByRef isItalic As Boolean)
        ' Takes the first StatusBarDatas in document order, whatever StatusStripName it sits
        ' under. With several StatusBarDetails elements, only the first one's font is returned.
        Dim xNodeCol As XmlNode = m_xmlDoc.SelectSingleNode("/FormInformation/StatusBarDetails/Statusbar/StatusBarDatas")
        Try
            If xNodeCol Is Nothing = False Then
                fntName = xNodeCol.Attributes.GetNamedItem("FontName").Value
                ' TryParse writes 0 into fntSize when the text cannot be parsed, replacing the
                ' caller's value. The Boolean TryParse calls below likewise write False. Sizes are
                ' written and parsed with the current culture, for example "8.25".
                Single.TryParse(xNodeCol.Attributes.GetNamedItem("FontSize").Value, fntSize)
                Boolean.TryParse(xNodeCol.Attributes.GetNamedItem("IsBold").Value, isBold)
                Boolean.TryParse(xNodeCol.Attributes.GetNamedItem("IsItalic").Value, isItalic)
            End If
        Catch ex As Exception

        End Try
    End Sub


    'To set wether the user changed the order form hotkey setting
    Public Sub LoadOrerFormChangeStat(ByRef isChanged As Boolean, ByRef chkBoxName As String, ByRef isChecked As Boolean)
        ' Reads the first saved order-form shortcut entry. A missing entry leaves all three ByRef
        ' arguments unchanged, and a bad Boolean text sets the matching flag to False.
        Dim xNodeCol As XmlNode = m_xmlDoc.SelectSingleNode("/FormInformation/isOrdFrmShrtCut/OrderForm/BoolValue")
        Try
            If xNodeCol Is Nothing = False Then
                Boolean.TryParse(xNodeCol.Attributes.GetNamedItem("isOrderFormChange").Value, isChanged)
                chkBoxName = xNodeCol.Attributes.GetNamedItem("chkBoxName").Value
                Boolean.TryParse(xNodeCol.Attributes.GetNamedItem("isChecked").Value, isChecked)
            End If
        Catch ex As Exception

        End Try
    End Sub

    'To Load Column Details which user changed
    Public Sub LoadColumnDtls(ByVal FormName As String, ByVal flexgrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal flexgrid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef ColWidth As List(Of Integer), ByRef isMbpRestre As String, ByRef formSize As List(Of Integer))

        ' Reads the FormColumnDetails entry whose Name equals FormName joined with the first
        ' grid's name, for example "frmMain" and "grid1" give "frmMain" & "grid1". It appends
        ' every column's width, hidden ones included, from all ColumnDetails under it to ColWidth,
        ' and adds a width and a height per column to formSize.
        Dim xNode As XmlNode
        Dim xNodeDet As XmlNode
        Dim xNodeCol As XmlNode
        Dim xNodeColumn As XmlNode
        Dim xNod As XmlNodeList
        Dim xnodColumns As XmlNodeList
        Dim ColName As String = Nothing
        Dim frmNamecName As String = Nothing
        Dim FrmWidth As Integer
        Dim FrmHeight As Integer
        ' Only entries written by setColumnDetails, SetColumn and InitColumn live under
        ' FormColumnDetails. Form elements from Save are not read here.
        Dim xNodeform As XmlNodeList = m_xmlDoc.SelectNodes("/FormInformation/FormColumnDetails")
        Try
            If xNodeform Is Nothing = False Then

                If xNodeform.Count = 0 Then
                    Exit Sub
                Else

                    For Each xNode In xNodeform
                        frmNamecName = xNode.Attributes.GetNamedItem("Name").Value ' To get Form Name

                        ' Only the first grid's name forms the key. The second grid's
                        ' ColumnDetails was stored under the same entry, so it is read in the same
                        ' pass.
                        If frmNamecName.Equals(FormName & Convert.ToString(DirectCast(flexgrid, System.Windows.Forms.Control).Name)) Then
                            xNod = m_xmlDoc.SelectNodes("/FormInformation/FormColumnDetails[@Name='" & frmNamecName & "']/ColumnDetails")
                            If xNod Is Nothing = False AndAlso xNod.Count <> 0 Then
                                For Each xNodeDet In xNod
                                    ColName = xNodeDet.Attributes.GetNamedItem("Name").Value
                                    xNodeCol = m_xmlDoc.SelectSingleNode("/FormInformation/FormColumnDetails[@Name='" & frmNamecName & "']/ColumnDetails[@Name='" & ColName & "']")
                                    If xNodeCol Is Nothing = False Then
                                        xnodColumns = xNodeCol.SelectNodes(".//Column")
                                        If xnodColumns Is Nothing = False Then
                                            For Each xNodeColumn In xnodColumns
                                                ' Every column adds one entry. With two grids of 3
                                                ' and 2 columns, ColWidth gains 5 widths in saved
                                                ' order, first grid first.
                                                ColWidth.Add(Integer.Parse(xNodeColumn.Attributes.GetNamedItem("Width").Value))
                                                ' The flag is repeated on every column, so the value
                                                ' left here is the last column's. All columns of one
                                                ' save carry the same flag.
                                                isMbpRestre = xNodeColumn.Attributes.GetNamedItem("isMBPRestore").Value
                                                FrmWidth = Integer.Parse(xNodeColumn.Attributes.GetNamedItem("FormWidth").Value)
                                                ' Width and height are added for every column, so
                                                ' formSize holds pairs such as 800, 600, 800, 600.
                                                ' For 5 columns it gains 10 entries. The first two
                                                ' give the form size.
                                                formSize.Add(FrmWidth)
                                                FrmHeight = Integer.Parse(xNodeColumn.Attributes.GetNamedItem("FormHeight").Value)
                                                formSize.Add(FrmHeight)
                                            Next

                                        End If
                                    End If
                                Next

                            End If
                        End If
                    Next

                End If
            End If
        Catch ex As Exception

        End Try

    End Sub


    'To Setting the each Column Enabled , Visible and Width Property Into Xml structure
    Public Sub Column_Save(ByVal Cflex As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Doc As XmlDocument, ByVal ColumnDtls As XmlElement, ByVal frmDnode As XmlElement, ByVal Name As Form)
        ' Writes one Column element per grid column into ColumnDtls, then adds a ColorFont element
        ' with the grid's colours, fonts and the form's size and location to frmDnode. ColumnDtls
        ' must already carry the grid name, which Save and SavePos set before calling.
        For i As Integer = 0 To Cflex.Cols - 1
            Dim colNode As XmlElement = Doc.CreateElement("Column")
            colNode.SetAttribute("Name", Cflex.ColumnCollection(i).Name)
            colNode.SetAttribute("Visible", DirectCast(Cflex.ColumnCollection(i), C1.Win.C1FlexGrid.RowCol).Visible.ToString())
            colNode.SetAttribute("Width", Cflex.ColumnCollection(i).Width.ToString)
            ColumnDtls.AppendChild(colNode)
            ' Appending a node that is already a child moves it to the end, so repeating this each
            ' pass has no further effect. With zero columns it is never reached, but Save and
            ' SavePos attach ColumnDtls themselves beforehand.
            frmDnode.AppendChild(ColumnDtls)
        Next
        Dim colorNode As XmlElement = Doc.CreateElement("ColorFont")
        colorNode.SetAttribute("Name", DirectCast(Cflex, System.Windows.Forms.Control).Name)
        Dim colorFontCol As XmlElement = Doc.CreateElement("ColorFontDetails")
        ' Colours are stored as signed ARGB integers. Opaque white, for example, is stored as -1.
        colorFontCol.SetAttribute("HeadColor", Cflex.BackColorFixed.ToArgb.ToString)
        ' Fonts are stored as "name:size:bold:italic", for example "Tahoma:8.25:True:False". The
        ' size uses the current culture's number format.
        colorFontCol.SetAttribute("HeadFont", Convert.ToString(Cflex.Styles.Fixed.Font.Name) & ":" & Cflex.Styles.Fixed.Font.Size.ToString() & ":" & Convert.ToString(Cflex.Styles.Fixed.Font.Bold) & ":" & Convert.ToString(Cflex.Styles.Fixed.Font.Italic))
        colorFontCol.SetAttribute("HeadFontColor", Cflex.Styles.Fixed.ForeColor.ToArgb.ToString)
        colorFontCol.SetAttribute("Font", Convert.ToString(DirectCast(Cflex, System.Windows.Forms.Control).Font.Name) & ":" & DirectCast(Cflex, System.Windows.Forms.Control).Font.Size.ToString() & ":" & Convert.ToString(DirectCast(Cflex, System.Windows.Forms.Control).Font.Bold) & ":" & Convert.ToString(DirectCast(Cflex, System.Windows.Forms.Control).Font.Italic))
        colorFontCol.SetAttribute("FontColor", DirectCast(Cflex, C1.Win.C1FlexGrid.C1FlexGridBase).ForeColor.ToArgb.ToString)

        colorFontCol.SetAttribute("BackColor", DirectCast(Cflex, C1.Win.C1FlexGrid.C1FlexGridBase).BackColor.ToArgb.ToString)
        colorFontCol.SetAttribute("BackColorAlternate", Cflex.BackColorAlternate.ToArgb.ToString)
        colorFontCol.SetAttribute("GridBackColor", Cflex.BackColorBkg.ToArgb.ToString)
        ' Stores the grid-line setting as the text of its value, not as a number.
        colorFontCol.SetAttribute("GridCellCheck", Cflex.GridLines.ToString)
        colorFontCol.SetAttribute("RowSelectClr", Cflex.BackColorSel.ToArgb.ToString)
        colorFontCol.SetAttribute("CellFocusClr", Cflex.Styles.Focus.BackColor.ToArgb.ToString)
        ' The form's size and location are copied into every ColorFont element, once for each grid
        ' saved.
        colorFontCol.SetAttribute("FormWidth", Name.Size.Width.ToString)
        colorFontCol.SetAttribute("FormHeight", Name.Size.Height.ToString)
        colorFontCol.SetAttribute("FrmXvalue", Name.Location.X.ToString)
        colorFontCol.SetAttribute("FrmYvalue", Name.Location.Y.ToString)
        colorNode.AppendChild(colorFontCol)
        frmDnode.AppendChild(colorNode)
    End Sub
    ''' <summary>
    ''' Same output as Column_Save, except that it creates the ColumnDetails element itself and
    ''' attaches it to the form node inside the column loop. A grid with zero columns therefore gets
    ''' no ColumnDetails element, only its ColorFont.
    ''' </summary>
    Public Sub InitSave(ByVal doc As XmlDocument, ByVal Cflex As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal xmlNode As XmlNode, ByVal fName As Form)
        Dim formColumnDetails As XmlElement = doc.CreateElement("ColumnDetails")

        formColumnDetails.SetAttribute("Name", DirectCast(Cflex, System.Windows.Forms.Control).Name)
        For i As Integer = 0 To Cflex.Cols - 1
            Dim columnNode As XmlElement = doc.CreateElement("Column")
            columnNode.SetAttribute("Name", Cflex.ColumnCollection(i).Name)
            columnNode.SetAttribute("Visible", DirectCast(Cflex.ColumnCollection(i), C1.Win.C1FlexGrid.RowCol).Visible.ToString())
            columnNode.SetAttribute("Width", Cflex.ColumnCollection(i).Width.ToString)
            formColumnDetails.AppendChild(columnNode)
            ' Moving the same element each pass leaves it attached once, after any earlier
            ' children of the form node.
            xmlNode.AppendChild(formColumnDetails)
        Next

        Dim colorNode As XmlElement = doc.CreateElement("ColorFont")
        colorNode.SetAttribute("Name", DirectCast(Cflex, System.Windows.Forms.Control).Name)
        Dim colorFontCol As XmlElement = doc.CreateElement("ColorFontDetails")
        colorFontCol.SetAttribute("HeadColor", Cflex.BackColorFixed.ToArgb.ToString())
        colorFontCol.SetAttribute("HeadFont", Convert.ToString(Cflex.Styles.Fixed.Font.Name) & ":" & Cflex.Styles.Fixed.Font.Size.ToString() & ":" & Convert.ToString(Cflex.Styles.Fixed.Font.Bold) & ":" & Convert.ToString(Cflex.Styles.Fixed.Font.Italic))
        colorFontCol.SetAttribute("HeadFontColor", Cflex.Styles.Fixed.ForeColor.ToArgb.ToString)
        colorFontCol.SetAttribute("Font", Convert.ToString(DirectCast(Cflex, System.Windows.Forms.Control).Font.Name) & ":" & DirectCast(Cflex, System.Windows.Forms.Control).Font.Size.ToString() & ":" & Convert.ToString(DirectCast(Cflex, System.Windows.Forms.Control).Font.Bold) & ":" & Convert.ToString(DirectCast(Cflex, System.Windows.Forms.Control).Font.Italic))
        colorFontCol.SetAttribute("FontColor", DirectCast(Cflex, C1.Win.C1FlexGrid.C1FlexGridBase).ForeColor.ToArgb.ToString)

        colorFontCol.SetAttribute("BackColor", DirectCast(Cflex, C1.Win.C1FlexGrid.C1FlexGridBase).BackColor.ToArgb.ToString)
        colorFontCol.SetAttribute("BackColorAlternate", Cflex.BackColorAlternate.ToArgb.ToString)
        colorFontCol.SetAttribute("GridBackColor", Cflex.BackColorBkg.ToArgb.ToString)
        colorFontCol.SetAttribute("GridCellCheck", Cflex.GridLines.ToString)
        colorFontCol.SetAttribute("RowSelectClr", Cflex.BackColorSel.ToArgb.ToString)
        colorFontCol.SetAttribute("CellFocusClr", Cflex.Styles.Focus.BackColor.ToArgb.ToString)
        colorFontCol.SetAttribute("FormWidth", fName.Size.Width.ToString)
        colorFontCol.SetAttribute("FormHeight", fName.Size.Height.ToString)
        colorFontCol.SetAttribute("FrmXvalue", fName.Location.X.ToString)
        colorFontCol.SetAttribute("FrmYvalue", fName.Location.Y.ToString)
        colorNode.AppendChild(colorFontCol)
        xmlNode.AppendChild(colorNode)
    End Sub
    ''' <summary>
    ''' Saves a grid's layout under a Form element keyed by formName.Name. An existing entry has its
    ''' ColumnDetails and ColorFont for each grid removed and rebuilt by InitSave. Otherwise a new
    ''' Form element is built through Column_Save. Either way the plain file is rewritten, and any
    ''' exception is swallowed.
    ''' </summary>
    Public Sub Save(ByVal formName As Form, ByVal Cflexgrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Cflexgrid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal isMbpRestre As Boolean)


        Dim isExist As Boolean = False
        Dim frmName As String = Nothing
        Dim colorNodeName As String = Nothing
        Dim frmNode As XmlElement = m_xmlDoc.CreateElement("Form")
        Dim frmInnerNode As XmlElement = m_xmlDoc.CreateElement("Form")
        Dim FrmDet As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
        Dim FrmDe As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
        Dim xnode As XmlNode

        ' Forms are matched by their Name attribute. If no Form element exists at all, the Else
        ' branch builds the first one.
        Dim xNodeList As XmlNodeList = m_xmlDoc.SelectNodes("/FormInformation/Form")
        Try
            If xNodeList Is Nothing = False AndAlso xNodeList.Count <> 0 Then
                For Each m_xmlrootNode As XmlNode In xNodeList
                    frmName = m_xmlrootNode.Attributes.GetNamedItem("Name").Value ' To get Form Name
                    If frmName.Equals(formName.Name) = True Then 'Searching the form Name exist or not
                        isExist = True
                        ' The lookup selects by grid name, so only this grid's earlier data is
                        ' replaced. Other grids saved for the same form are kept.
                        xnode = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & frmName & "']/ColumnDetails[@Name='" & Convert.ToString(DirectCast(Cflexgrid, System.Windows.Forms.Control).Name) & "']") 'Searching the Column Details of this form Whether it is already saved or not
                        If xnode Is Nothing = False Then
                            colorNodeName = xnode.Attributes.GetNamedItem("Name").Value
                            If colorNodeName.Equals(DirectCast(Cflexgrid, System.Windows.Forms.Control).Name) Then
                                ' Removing the old nodes before InitSave keeps one ColumnDetails
                                ' and one ColorFont per grid, instead of adding copies on each
                                ' save.
                                m_xmlrootNode.RemoveChild(xnode)
                            End If
                        End If
                        xnode = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & frmName & "']/ColorFont[@Name='" & Convert.ToString(DirectCast(Cflexgrid, System.Windows.Forms.Control).Name) & "']")
                        If xnode Is Nothing = False Then
                            colorNodeName = xnode.Attributes.GetNamedItem("Name").Value
                            If colorNodeName.Equals(DirectCast(Cflexgrid, System.Windows.Forms.Control).Name) Then
                                m_xmlrootNode.RemoveChild(xnode)
                            End If
                        End If

                        ' InitSave appends the fresh nodes to the end of the Form element, so the
                        ' order of children changes after each save.
                        InitSave(m_xmlDoc, Cflexgrid, m_xmlrootNode, formName)

                        ' The second grid is optional. When it is Nothing, only the first grid's
                        ' nodes are replaced.
                        If Cflexgrid1 Is Nothing = False Then
                            xnode = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & frmName & "']/ColumnDetails[@Name='" & Convert.ToString(DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name) & "']") 'Searching the Column Details of this form Whether it is already saved or not
                            If xnode Is Nothing = False Then
                                colorNodeName = xnode.Attributes.GetNamedItem("Name").Value
                                If colorNodeName.Equals(DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name) Then
                                    m_xmlrootNode.RemoveChild(xnode)
                                End If
                            End If
                            xnode = Nothing
                            xnode = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & frmName & "']/ColorFont[@Name='" & Convert.ToString(DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name) & "']")
                            If xnode Is Nothing = False Then
                                colorNodeName = xnode.Attributes.GetNamedItem("Name").Value
                                If colorNodeName.Equals(DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name) Then
                                    m_xmlrootNode.RemoveChild(xnode)
                                End If
                            End If
                            InitSave(m_xmlDoc, Cflexgrid1, m_xmlrootNode, formName)
                        End If

                    End If
                Next


                ' Reached only when Form elements exist but none has this form's name. A new Form
                ' element is then added alongside them.
                If isExist.Equals(Boolean.Parse("False")) Then

                    frmNode = m_xmlDoc.CreateElement("Form")
                    frmNode.SetAttribute("Name", formName.Name) ' To set form Name
                    FrmDet.SetAttribute("Name", DirectCast(Cflexgrid, System.Windows.Forms.Control).Name)
                    frmNode.AppendChild(FrmDet)
                    ' The Form element is attached to the root before Column_Save fills it, so the
                    ' nodes written next are already part of the document.
                    m_xmlRoot.AppendChild(frmNode)
                    isExist = False

                    Column_Save(Cflexgrid, m_xmlDoc, FrmDet, frmNode, formName)

                    If Cflexgrid1 Is Nothing = False Then

                        Dim FrmDe1 As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
                        FrmDe1.SetAttribute("Name", DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name)
                        frmNode.AppendChild(FrmDe1)
                        m_xmlRoot.AppendChild(frmNode)
                        Column_Save(Cflexgrid1, m_xmlDoc, FrmDe1, frmNode, formName)
                    End If
                End If

            Else
                ' No Form element exists yet, so this form's entry becomes the first one under the
                ' root.
                frmInnerNode = m_xmlDoc.CreateElement("Form")
                frmInnerNode.SetAttribute("Name", formName.Name) ' To set form Name
                Dim FrmDet2 As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
                FrmDet2.SetAttribute("Name", DirectCast(Cflexgrid, System.Windows.Forms.Control).Name)
                frmInnerNode.AppendChild(FrmDet2)
                m_xmlRoot.AppendChild(frmInnerNode)

                Column_Save(Cflexgrid, m_xmlDoc, FrmDet2, frmInnerNode, formName)

                If Cflexgrid1 Is Nothing = False Then
                    Dim FrmDet1 As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
                    FrmDet1.SetAttribute("Name", DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name)
                    frmInnerNode.AppendChild(FrmDet1)
                    m_xmlRoot.AppendChild(frmInnerNode)
                    Column_Save(Cflexgrid1, m_xmlDoc, FrmDet1, frmInnerNode, formName)
                End If
            End If


            ' Writes plain XML only. The encrypted copy is updated when CloseFile runs.
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same steps as Save, but the Form element is keyed by the frmName text instead of
    ''' formName.Name. formName still supplies the size and location written into ColorFont, so a
    ''' form can store layouts under a name other than its own.
    ''' </summary>
    Public Sub SavePos(ByVal frmName As String, ByVal formName As Form, ByVal Cflexgrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Cflexgrid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)


        Dim isExist As Boolean = False
        Dim nodeFrmName As String = Nothing
        Dim colorNodeName As String = Nothing
        Dim frmNode As XmlElement = m_xmlDoc.CreateElement("Form")
        Dim frmInnerNode As XmlElement = m_xmlDoc.CreateElement("Form")
        Dim FrmDet As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
        Dim FrmDe As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
        Dim xnode As XmlNode

        Dim xNodeList As XmlNodeList = m_xmlDoc.SelectNodes("/FormInformation/Form")
        Try
            If xNodeList Is Nothing = False AndAlso xNodeList.Count <> 0 Then
                For Each m_xmlrootNode As XmlNode In xNodeList
                    nodeFrmName = m_xmlrootNode.Attributes.GetNamedItem("Name").Value ' To get Form Name
                    ' A case-sensitive comparison with the supplied key, which LoadCols must later
                    ' be called with to read this entry back.
                    If nodeFrmName.Equals(frmName) Then 'Searching the form Name exist or not
                        isExist = True
                        xnode = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & nodeFrmName & "']/ColumnDetails[@Name='" & Convert.ToString(DirectCast(Cflexgrid, System.Windows.Forms.Control).Name) & "']") 'Searching the Column Details of this form Whether it is already saved or not
                        If xnode Is Nothing = False Then
                            colorNodeName = xnode.Attributes.GetNamedItem("Name").Value
                            If colorNodeName.Equals(DirectCast(Cflexgrid, System.Windows.Forms.Control).Name) Then
                                m_xmlrootNode.RemoveChild(xnode)
                            End If
                        End If
                        xnode = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & nodeFrmName & "']/ColorFont[@Name='" & Convert.ToString(DirectCast(Cflexgrid, System.Windows.Forms.Control).Name) & "']")
                        If xnode Is Nothing = False Then
                            colorNodeName = xnode.Attributes.GetNamedItem("Name").Value
                            If colorNodeName.Equals(DirectCast(Cflexgrid, System.Windows.Forms.Control).Name) Then
                                m_xmlrootNode.RemoveChild(xnode)
                            End If
                        End If

                        InitSave(m_xmlDoc, Cflexgrid, m_xmlrootNode, formName)

                        If Cflexgrid1 Is Nothing = False Then
                            xnode = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & nodeFrmName & "']/ColumnDetails[@Name='" & Convert.ToString(DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name) & "']") 'Searching the Column Details of this form Whether it is already saved or not
                            If xnode Is Nothing = False Then
                                colorNodeName = xnode.Attributes.GetNamedItem("Name").Value
                                If colorNodeName.Equals(DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name) Then
                                    m_xmlrootNode.RemoveChild(xnode)
                                End If
                            End If
                            xnode = Nothing
                            xnode = m_xmlDoc.SelectSingleNode("/FormInformation/Form[@Name='" & nodeFrmName & "']/ColorFont[@Name='" & Convert.ToString(DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name) & "']")
                            If xnode Is Nothing = False Then
                                colorNodeName = xnode.Attributes.GetNamedItem("Name").Value
                                If colorNodeName.Equals(DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name) Then
                                    m_xmlrootNode.RemoveChild(xnode)
                                End If
                            End If
                            InitSave(m_xmlDoc, Cflexgrid1, m_xmlrootNode, formName)
                        End If

                    End If
                Next
                ' Creates a new Form element only when no existing one carries frmName.
                If isExist.Equals(Boolean.Parse("False")) Then
                    frmNode = m_xmlDoc.CreateElement("Form")
                    frmNode.SetAttribute("Name", frmName) ' To set form Name
                    FrmDet.SetAttribute("Name", DirectCast(Cflexgrid, System.Windows.Forms.Control).Name)
                    frmNode.AppendChild(FrmDet)
                    m_xmlRoot.AppendChild(frmNode)
                    isExist = False

                    Column_Save(Cflexgrid, m_xmlDoc, FrmDet, frmNode, formName)

                    If Cflexgrid1 Is Nothing = False Then
                        Dim FrmDe1 As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
                        FrmDe1.SetAttribute("Name", DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name)
                        frmNode.AppendChild(FrmDe1)
                        m_xmlRoot.AppendChild(frmNode)
                        Column_Save(Cflexgrid1, m_xmlDoc, FrmDe1, frmNode, formName)
                    End If
                End If
            Else
                frmInnerNode = m_xmlDoc.CreateElement("Form")
                frmInnerNode.SetAttribute("Name", frmName) ' To set form Name
                Dim FrmDet2 As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
                FrmDet2.SetAttribute("Name", DirectCast(Cflexgrid, System.Windows.Forms.Control).Name)
                frmInnerNode.AppendChild(FrmDet2)
                m_xmlRoot.AppendChild(frmInnerNode)

                Column_Save(Cflexgrid, m_xmlDoc, FrmDet2, frmInnerNode, formName)

                If Cflexgrid1 Is Nothing = False Then
                    Dim FrmDet1 As XmlElement = m_xmlDoc.CreateElement("ColumnDetails")
                    FrmDet1.SetAttribute("Name", DirectCast(Cflexgrid1, System.Windows.Forms.Control).Name)
                    frmInnerNode.AppendChild(FrmDet1)
                    m_xmlRoot.AppendChild(frmInnerNode)
                    Column_Save(Cflexgrid1, m_xmlDoc, FrmDet1, frmInnerNode, formName)
                End If
            End If

            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a new FormColumnDetails element named form name plus first grid name, with one
    ''' ColumnDetails per grid. Each Column carries its visibility, width, the isMBP flag and the
    ''' form's size. The element passed in as FrmDet is replaced by a new one, and because it is
    ''' passed ByVal the caller's variable keeps its own element.
    ''' </summary>
    Public Sub SetColumn(ByVal FrmDet As XmlElement, ByVal doc As XmlDocument, ByVal Xnod As XmlNode, ByVal c1Flex As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal frmName As Form, ByVal isMBP As Boolean, ByVal c1Flex1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        FrmDet = doc.CreateElement("FormColumnDetails") '1st Level Tree Which is used to save FrmaeName in xml
        ' The combined name is the key LoadColumnDtls and setColumnDetails look up, for example
        ' "frmMain" and "grid1" give "frmMaingrid1".
        FrmDet.SetAttribute("Name", frmName.Name & DirectCast(c1Flex, System.Windows.Forms.Control).Name) 'Set Form Name
        Dim FrmDe As XmlElement = doc.CreateElement("ColumnDetails")
        FrmDe.SetAttribute("Name", DirectCast(c1Flex, System.Windows.Forms.Control).Name) 'To set the tree for C1FlexGrid Name
        FrmDet.AppendChild(FrmDe)
        ' Attached to the root before the columns are added, so the entry is in the document even
        ' if a grid has no columns.
        Xnod.AppendChild(FrmDet)
        For i As Integer = 0 To c1Flex.Cols - 1
            Dim coldet As XmlElement = doc.CreateElement("Column")
            coldet.SetAttribute("Name", c1Flex.ColumnCollection(i).Name) 'To set Column Name
            coldet.SetAttribute("Visible", DirectCast(c1Flex.ColumnCollection(i), C1.Win.C1FlexGrid.RowCol).Visible.ToString) 'To set Column Visible Status
            coldet.SetAttribute("Width", c1Flex.ColumnCollection(i).Width.ToString) 'To set Column Width 
            ' Written on every column, so the reader takes whichever column comes last and always
            ' gets the same value.
            coldet.SetAttribute("isMBPRestore", isMBP.ToString) 'To get Restore option wheter it is comming from MBP form or any other Child forms
            coldet.SetAttribute("FormWidth", frmName.Size.Width.ToString)
            coldet.SetAttribute("FormHeight", frmName.Size.Height.ToString)
            FrmDe.AppendChild(coldet)

        Next

        ' The second grid goes under the same FormColumnDetails element, keyed only by the first
        ' grid's name.
        If c1Flex1 Is Nothing = False Then
            Dim FrmDe1 As XmlElement = doc.CreateElement("ColumnDetails")
            FrmDe1.SetAttribute("Name", DirectCast(c1Flex1, System.Windows.Forms.Control).Name)
            FrmDet.AppendChild(FrmDe1)
            ' FrmDet is already a child of Xnod, so appending it again only moves it to the end.
            Xnod.AppendChild(FrmDet)
            For i As Integer = 0 To c1Flex1.Cols - 1
                Dim coldet As XmlElement = doc.CreateElement("Column")
                coldet.SetAttribute("Name", c1Flex1.ColumnCollection(i).Name) 'To set Column Name
                coldet.SetAttribute("Visible", DirectCast(c1Flex1.ColumnCollection(i), C1.Win.C1FlexGrid.RowCol).Visible.ToString) 'To set Column Visible Status
                coldet.SetAttribute("Width", c1Flex1.ColumnCollection(i).Width.ToString) 'To set Column Width 
                coldet.SetAttribute("isMBPRestore", isMBP.ToString) 'To get Restore option wheter it is comming from MBP form or any other Child forms
                coldet.SetAttribute("FormWidth", frmName.Size.Width.ToString)
                coldet.SetAttribute("FormHeight", frmName.Size.Height.ToString)
                FrmDe1.AppendChild(coldet)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Adds one ColumnDetails for the grid to an existing FormColumnDetails node. Each Column
    ''' carries visibility, width, isMBP and the form's size. setColumnDetails removes the old
    ''' ColumnDetails for the grid first.
    ''' </summary>
    Public Sub InitColumn(ByVal Doc As XmlDocument, ByVal Cflex As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Name As Form, ByVal isMBP As Boolean, ByVal Node As XmlNode)

        Dim ColumnDetails As XmlElement
        ColumnDetails = Doc.CreateElement("ColumnDetails")
        ColumnDetails.SetAttribute("Name", DirectCast(Cflex, System.Windows.Forms.Control).Name)
        For i As Integer = 0 To Cflex.Cols - 1
            Dim colNode As XmlElement = Doc.CreateElement("Column")
            colNode.SetAttribute("Name", Cflex.ColumnCollection(i).Name)
            colNode.SetAttribute("Visible", DirectCast(Cflex.ColumnCollection(i), C1.Win.C1FlexGrid.RowCol).Visible.ToString)
            colNode.SetAttribute("Width", Cflex.ColumnCollection(i).Width.ToString)
            colNode.SetAttribute("isMBPRestore", isMBP.ToString)
            colNode.SetAttribute("FormWidth", Name.Size.Width.ToString)
            colNode.SetAttribute("FormHeight", Name.Size.Height.ToString)
            ColumnDetails.AppendChild(colNode)
            ' Attaches the ColumnDetails inside the loop, so a grid with zero columns adds nothing
            ' to Node.
            Node.AppendChild(ColumnDetails)
        Next
    End Sub
    ''' <summary>
    ''' Stores the column layout under FormColumnDetails keyed by form name plus first grid name.
    ''' For an existing key, the grids' old ColumnDetails are removed and rebuilt through
    ''' InitColumn. Otherwise SetColumn creates the whole entry. The plain file is then rewritten,
    ''' and errors are swallowed.
    ''' </summary>
    Public Sub setColumnDetails(ByVal c1FlexGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal c1FlexGrid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal formName As Form, ByVal isMBPRestore As Boolean)

        Dim isExist As Boolean = False
        Dim frmName As String = Nothing
        Dim xNode As XmlNode
        Dim xNodeCol As XmlNode
        Dim FrmDet As XmlElement = m_xmlDoc.CreateElement("FormColumnDetails")

        Dim xnod As XmlNodeList = m_xmlDoc.SelectNodes("/FormInformation/FormColumnDetails")

        Try
            If xnod Is Nothing = False AndAlso xnod.Count <> 0 Then
                For Each xNode In xnod
                    frmName = xNode.Attributes.GetNamedItem("Name").Value ' To get Form Name and with cFlexGrid Name 
                    ' The key must be built the same way as in SetColumn, form name followed by
                    ' grid name with no separator, or a second entry would be created on every
                    ' save.
                    If frmName.Equals(formName.Name & DirectCast(c1FlexGrid, System.Windows.Forms.Control).Name) = True Then 'Searching the form Name exist or not
                        isExist = True
                        xNodeCol = m_xmlDoc.SelectSingleNode("/FormInformation/FormColumnDetails[@Name='" & frmName & "']/ColumnDetails[@Name='" & Convert.ToString(DirectCast(c1FlexGrid, System.Windows.Forms.Control).Name) & "']") 'Searching the Column Details of this form Whether it is already saved or not
                        If xNodeCol Is Nothing = False Then
                            Dim cName As String = xNodeCol.Attributes.GetNamedItem("Name").Value
                            If cName.Equals(DirectCast(c1FlexGrid, System.Windows.Forms.Control).Name) Then
                                ' Removes only this grid's old ColumnDetails, so a second grid
                                ' saved in an earlier call is unaffected until it is handled
                                ' below.
                                xNode.RemoveChild(xNodeCol)
                            End If
                        End If

                        ' Cleared so that, when there is no second grid, the check below sees
                        ' Nothing instead of the first grid's node, which has already been
                        ' removed.
                        xNodeCol = Nothing
                        'CFlexgrid1
                        If c1FlexGrid1 Is Nothing = False Then xNodeCol = m_xmlDoc.SelectSingleNode("/FormInformation/FormColumnDetails[@Name='" & frmName & "']/ColumnDetails[@Name='" & Convert.ToString(DirectCast(c1FlexGrid1, System.Windows.Forms.Control).Name) & "']") 'Searching the Column Details of this form Whether it is already saved or not
                        If xNodeCol Is Nothing = False Then
                            Dim cName As String = xNodeCol.Attributes.GetNamedItem("Name").Value
                            If cName.Equals(DirectCast(c1FlexGrid1, System.Windows.Forms.Control).Name) Then
                                xNode.RemoveChild(xNodeCol)
                            End If
                        End If
                        ' The new ColumnDetails nodes go to the end of the existing entry, so
                        ' after an update their order may differ from the order SetColumn first
                        ' wrote.
                        InitColumn(m_xmlDoc, c1FlexGrid, formName, isMBPRestore, xNode)
                        If c1FlexGrid1 Is Nothing = False Then InitColumn(m_xmlDoc, c1FlexGrid1, formName, isMBPRestore, xNode)
                    End If

                Next
                ' No entry matched the combined key, so SetColumn appends a full new one to the
                ' root.
                If isExist.Equals(Boolean.Parse("False")) Then
                    SetColumn(FrmDet, m_xmlDoc, m_xmlRoot, c1FlexGrid, formName, isMBPRestore, c1FlexGrid1)
                End If
            Else
                SetColumn(FrmDet, m_xmlDoc, m_xmlRoot, c1FlexGrid, formName, isMBPRestore, c1FlexGrid1)
            End If

            ' Writes plain XML. CloseFile produces the encrypted copy.
            m_xmlDoc.Save(m_FileName)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Appends a FormPositionDetails element for the form to Xnod, holding FormPosition and
    ''' FormPosVal. FormPosVal stores either the explicit coordinates or the form's current
    ''' location, along with italic and bold flags.
    ''' </summary>
    Public Sub position(ByVal doc As XmlDocument, ByVal Xnod As XmlNode, ByVal frmName As Form, ByVal isPos As Boolean, ByVal xpos As Integer, ByVal ypos As Integer, ByVal isBold As Boolean)
        Dim FormPos As XmlElement = doc.CreateElement("FormPositionDetails") '1st Level Tree Which is used to save FrmaeName in xml
        FormPos.SetAttribute("FormName", frmName.Name)  'Set Form Name 
        Dim FrmPos1 As XmlElement = doc.CreateElement("FormPosition") '2nd level Tree Which is used to save Form Position in xml
        FormPos.AppendChild(FrmPos1)
        Xnod.AppendChild(FormPos)

        Dim FrmPosV As XmlElement = m_xmlDoc.CreateElement("FormPosVal") '3rd Level Tree which is used to save Form x and Y attributes
        ' When isPos is True the caller's xpos and ypos are stored. Otherwise the form's current
        ' Location is used, for example X = 100 and Y = 50 are stored as "100" and "50".
        If isPos Then
            FrmPosV.SetAttribute("FormXvalue", xpos.ToString) 'This x Location is coming form GUI form 
            FrmPosV.SetAttribute("FormYvalue", ypos.ToString) 'This y Location is coming form GUI form 
        Else
            FrmPosV.SetAttribute("FormXvalue", frmName.Location.X.ToString) 'To Set Form Position X Location
            FrmPosV.SetAttribute("FormYvalue", frmName.Location.Y.ToString) 'To Set Form Position Y Location
        End If
        ' Italic comes from the form's own font, but bold comes from the argument, so the two
        ' flags can describe different sources.
        FrmPosV.SetAttribute("isItalic", frmName.Font.Italic.ToString)
        FrmPosV.SetAttribute("isBold", isBold.ToString)

        FrmPos1.AppendChild(FrmPosV)
    End Sub

    ''' <summary>
    ''' Saves one form's position. For each FormPositionDetails whose FormName matches, the
    ''' FormPosition child is replaced with new values. If no match exists, position adds a new
    ''' entry. The plain file is then rewritten, and errors are swallowed.
    ''' </summary>
    Public Sub setFormPosition(ByVal form As Form, ByVal isBold As Boolean, ByVal xPosition As Integer, ByVal yPosition As Integer, ByVal isNwPos As Boolean)
        Dim isExist As Boolean = False
        Dim frmName As String = Nothing
        Dim xNode As XmlNode
        Dim xNodeCol As XmlNode
        Dim FrmDet As XmlElement = m_xmlDoc.CreateElement("FormPositionDetails") '1st Level Tree Which is used to save FrmaeName in xml
        Dim xnod As XmlNodeList = m_xmlDoc.SelectNodes("/FormInformation/FormPositionDetails")

        Try
            If xnod Is Nothing = False AndAlso xnod.Count <> 0 Then
                For Each xNode In xnod
                    frmName = xNode.Attributes.GetNamedItem("FormName").Value ' To get Form Name
                    If frmName.Equals(form.Name) Then 'Searching the form Name exist or not
                        isExist = True
                        xNodeCol = Nothing
                        ' Selects by form name from the document root, so with duplicate entries
                        ' for one form it always finds the first entry's FormPosition.
                        xNodeCol = m_xmlDoc.SelectSingleNode("/FormInformation/FormPositionDetails[@FormName='" & frmName & "']/FormPosition") 'Searching the position of this form Whether it is already saved or not
                        If xNodeCol Is Nothing = False Then
                            ' Removing before appending keeps one FormPosition per entry, which is
                            ' what LoadFormPosition's single-node query expects.
                            xNode.RemoveChild(xNodeCol)
                        End If
                        Dim FrmPos As XmlElement = m_xmlDoc.CreateElement("FormPosition")
                        Dim FrmPosV As XmlElement = m_xmlDoc.CreateElement("FormPosVal")
                        ' Same choice as in position: isNwPos picks the supplied coordinates over
                        ' the form's Location.
                        If isNwPos Then
                            FrmPosV.SetAttribute("FormXvalue", xPosition.ToString)
                            FrmPosV.SetAttribute("FormYvalue", yPosition.ToString)
                        Else
                            FrmPosV.SetAttribute("FormXvalue", form.Location.X.ToString)
                            FrmPosV.SetAttribute("FormYvalue", form.Location.Y.ToString)
                        End If
                        FrmPosV.SetAttribute("isItalic", form.Font.Italic.ToString)
                        FrmPosV.SetAttribute("isBold", isBold.ToString)
                        FrmPos.AppendChild(FrmPosV)
                        xNode.AppendChild(FrmPos)
                    End If
                Next
                ' Adds a new FormPositionDetails only when no entry has this form's name.
                If isExist.Equals(Boolean.Parse("False")) Then
                    position(m_xmlDoc, m_xmlRoot, form, isNwPos, xPosition, yPosition, isBold)
                End If
            Else
                position(m_xmlDoc, m_xmlRoot, form, isNwPos, xPosition, yPosition, isBold)
            End If

            ' Saves even when nothing matched, because position has already appended the new
            ' entry.
            m_xmlDoc.Save(m_FileName)

        Catch ex As Exception

        End Try

    End Sub



    ''' <summary>
    ''' Records the status strip's font. On first use it creates a StatusBarDetails element keyed by
    ''' the strip's name. Afterwards, the old Statusbar child is removed from the matching element,
    ''' and a new Statusbar with the current font is appended to every StatusBarDetails element in
    ''' the loop.
    ''' </summary>
    Public Sub setStatusBarDtls(ByVal statusStrip As System.Windows.Forms.StatusStrip)
        Dim xNodeCol As XmlNode
        Dim xnod As XmlNodeList = m_xmlDoc.SelectNodes("/FormInformation/StatusBarDetails")
        Try

            If xnod Is Nothing = False AndAlso xnod.Count <> 0 Then
                For Each xNode As XmlNode In xnod
                    Dim ssName As String = xNode.Attributes.GetNamedItem("StatusStripName").Value ' To get StatuStrip Name
                    ' Only an element whose StatusStripName matches has its previous Statusbar
                    ' removed.
                    If ssName.Equals(statusStrip.Name) Then
                        xNodeCol = m_xmlDoc.SelectSingleNode("/FormInformation/StatusBarDetails[@StatusStripName='" & ssName & "']/Statusbar")
                        If xNodeCol Is Nothing = False Then
                            xNode.RemoveChild(xNodeCol)
                        End If
                    End If
                    ' These lines sit outside the name check, so every StatusBarDetails element
                    ' gains a new Statusbar on each call. Elements for other strips keep their old
                    ' ones as well.
                    Dim StatusBar As XmlElement = m_xmlDoc.CreateElement("Statusbar")
                    Dim StatusBarDet As XmlElement = m_xmlDoc.CreateElement("StatusBarDatas")
                    StatusBarDet.SetAttribute("FontName", statusStrip.Font.Name.ToString)
                    StatusBarDet.SetAttribute("FontSize", statusStrip.Font.Size.ToString)
                    StatusBarDet.SetAttribute("IsBold", statusStrip.Font.Bold.ToString)
                    StatusBarDet.SetAttribute("IsItalic", statusStrip.Font.Italic.ToString)
                    StatusBar.AppendChild(StatusBarDet)
                    xNode.AppendChild(StatusBar)
                Next
            Else
                ' First save: the element is keyed by the strip's name and attached to the root
                ' before StatusBarDatas is filled in.
                Dim StatusDet As XmlElement = m_xmlDoc.CreateElement("StatusBarDetails")
                StatusDet.SetAttribute("StatusStripName", statusStrip.Name)
                Dim StatusBar As XmlElement = m_xmlDoc.CreateElement("Statusbar")
                StatusDet.AppendChild(StatusBar) ' During each Entry new XMl Node will be created so that it Come under Root Node
                m_xmlRoot.AppendChild(StatusDet)
                Dim StatusBarDet As XmlElement = m_xmlDoc.CreateElement("StatusBarDatas")
                StatusBarDet.SetAttribute("FontName", statusStrip.Font.Name.ToString)
                StatusBarDet.SetAttribute("FontSize", statusStrip.Font.Size.ToString)
                StatusBarDet.SetAttribute("IsBold", statusStrip.Font.Bold.ToString)
                StatusBarDet.SetAttribute("IsItalic", statusStrip.Font.Italic.ToString)
                StatusBar.AppendChild(StatusBarDet)
            End If
            m_xmlDoc.Save(m_FileName)

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Stores the radio button's checked state and name and the check box's checked state under an
    ''' isOrdFrmShrtCut element. The first call creates that element with the radio button's name as
    ''' its attribute. Later calls replace the OrderForm child of every such element.
    ''' </summary>
    Public Sub SetisOrdFrmShortCut(ByVal isOrdFmShrtcutChange As System.Windows.Forms.RadioButton, ByVal chkChecked As System.Windows.Forms.CheckBox)
        Dim isExist As Boolean = False
        Dim xNode As XmlNode
        Dim xnod As XmlNodeList = m_xmlDoc.SelectNodes("/FormInformation/isOrdFrmShrtCut")

        Try

            If xnod Is Nothing = False AndAlso xnod.Count <> 0 Then
                For Each ordNode As XmlNode In xnod
                    ' The attribute still holds the name saved on the first call. Only chkBoxName
                    ' below follows the current radio button.
                    Dim frmShrtCut As String = ordNode.Attributes.GetNamedItem("isOrdFrmShrtCut").Value 'This Name is because of further updates
                    ' A value holding a single quote would break this XPath literal, and the
                    ' resulting exception is swallowed.
                    xNode = m_xmlDoc.SelectSingleNode("/FormInformation/isOrdFrmShrtCut[@isOrdFrmShrtCut='" & frmShrtCut & "']/OrderForm")
                    If xNode Is Nothing = False Then
                        ordNode.RemoveChild(xNode)
                    End If
                    ' A new OrderForm is built for each element in the loop, so each existing
                    ' element ends up with exactly one current entry.
                    Dim OrderFormChange As XmlElement = m_xmlDoc.CreateElement("OrderForm")
                    Dim isOrderFormChange As XmlElement = m_xmlDoc.CreateElement("BoolValue")
                    isOrderFormChange.SetAttribute("isOrderFormChange", isOrdFmShrtcutChange.Checked.ToString)
                    isOrderFormChange.SetAttribute("chkBoxName", isOrdFmShrtcutChange.Name)
                    isOrderFormChange.SetAttribute("isChecked", chkChecked.Checked.ToString)
                    OrderFormChange.AppendChild(isOrderFormChange)
                    ordNode.AppendChild(OrderFormChange)
                Next
            Else
                ' First save: the element is created, attached to the root, and then filled, so
                ' the single-node query in LoadOrerFormChangeStat can find BoolValue.
                Dim OrderShrtCutFm As XmlElement = m_xmlDoc.CreateElement("isOrdFrmShrtCut")
                OrderShrtCutFm.SetAttribute("isOrdFrmShrtCut", isOrdFmShrtcutChange.Name)
                Dim OrderFormChange As XmlElement = m_xmlDoc.CreateElement("OrderForm")
                OrderShrtCutFm.AppendChild(OrderFormChange) ' During each Entry new XMl Node will be created so that it Come under Root Node
                m_xmlRoot.AppendChild(OrderShrtCutFm)
                Dim isOrderFormChange As XmlElement = m_xmlDoc.CreateElement("BoolValue")
                isOrderFormChange.SetAttribute("isOrderFormChange", isOrdFmShrtcutChange.Checked.ToString)
                isOrderFormChange.SetAttribute("chkBoxName", isOrdFmShrtcutChange.Name)
                isOrderFormChange.SetAttribute("isChecked", chkChecked.Checked.ToString)
                OrderFormChange.AppendChild(isOrderFormChange)
            End If

            ' Writes plain XML only. The encrypted file is refreshed by CloseFile.
            m_xmlDoc.Save(m_FileName)


        Catch ex As Exception

        End Try
    End Sub


End Class
