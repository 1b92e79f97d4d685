Imports System.IO

Public Class AutoUpdaterDLL

    Dim ServerVer As String
    Dim LocalVer As String

    Public Sub New()
        'overloaded
    End Sub

    ''' <summary>
    ''' Dots are stripped and the digits parsed, so "1.2.3" is kept as "123" and leading zeros drop
    ''' ("01.0" becomes "10"). Empty or non-digit input throws when parsing.
    ''' </summary>
    Public Sub New(ByVal lsServerVersion As String, ByVal lsLocalVersion As String)

        ServerVer = CType(Long.Parse(Replace(lsServerVersion, ".", "")), String)
        LocalVer = CType(Long.Parse(Replace(lsLocalVersion, ".", "")), String)


    End Sub

    Public Property ServerVersion() As String
        Get
            Return ServerVer 'serverversion
        End Get
        Set(ByVal Value As String)
            ServerVer = Value
        End Set
    End Property

    Public Property LocalVersion() As String
        Get
            Return LocalVer
        End Get
        Set(ByVal Value As String)
            LocalVer = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares the versions as whole numbers with dots removed, so "1.2.10" gives 1210 against
    ''' "1.3" giving 13. Returns False when the server number is not greater.
    ''' </summary>
    Public Function UpdateRequired() As Boolean
        Dim lsServerVersion, lsLocalVersion As Long 'Converts the versions into base 10 numbers.
        lsServerVersion = CType(Long.Parse(Replace(ServerVer, ".", "")), Long)
        lsLocalVersion = CType(Long.Parse(Replace(LocalVer, ".", "")), Long)


        If lsServerVersion > lsLocalVersion Then
            Return True
        End If
    End Function

    Public Function UpdateXml(ByVal LocalUpdateXMLPath As String)


        Dim ds As New DataSet

        'Change the attributes to normal
        File.SetAttributes(LocalUpdateXMLPath, FileAttributes.Normal)

        'Read the XML file from the hard disk into the dataset
        ds.ReadXml(LocalUpdateXMLPath)

        If ds IsNot Nothing Then

            ' The file must contain an Updater table. If it has no rows, nothing is written.
            If ds.Tables("Updater").Rows.Count > 0 Then

                If ds.Tables.Contains("AutoUpdater") Then

                    If ds.Tables("AutoUpdater").Rows.Count > 0 Then
                        ' Only the first AutoUpdater row is changed. A version set through the
                        ' constructor is saved without its dots.
                        ds.Tables("AutoUpdater").Rows(0)("AutoUpdaterVersion") = ServerVer 'serverversion
                        ds.AcceptChanges()
                        'Write out the dataset to an XML file in the application folder
                        ds.WriteXml(LocalUpdateXMLPath)
                    End If
                End If

                ds.Tables("Updater").AcceptChanges()
                'Write out the dataset to an XML file in the application folder
                ds.WriteXml(LocalUpdateXMLPath)

            End If
        End If

    End Function

End Class
