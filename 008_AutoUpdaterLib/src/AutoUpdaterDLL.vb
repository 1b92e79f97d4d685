Imports System.IO

Public Class AutoUpdaterDLL

    Dim ServerVer As String
    Dim LocalVer As String

    Public Sub New()
        'overloaded
    End Sub

    Public Sub New(ByVal lsServerVersion As String, ByVal lsLocalVersion As String)

        ServerVer = lsServerVersion
        LocalVer = lsLocalVersion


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
    ''' Compares the versions part by part between the dots, so "1.2.10" is older than "1.3"; missing
    ''' parts count as 0. Returns False when the server number is not greater.
    ''' </summary>
    Public Function UpdateRequired() As Boolean
        Dim lsServerVersion, lsLocalVersion As Long 'Converts the versions into base 10 numbers.
        Dim lsServerParts() As String = ServerVer.Split("."c)
        Dim lsLocalParts() As String = LocalVer.Split("."c)

        For i As Integer = 0 To Math.Max(lsServerParts.Length, lsLocalParts.Length) - 1
            lsServerVersion = If(i < lsServerParts.Length, Long.Parse(lsServerParts(i)), 0L)
            lsLocalVersion = If(i < lsLocalParts.Length, Long.Parse(lsLocalParts(i)), 0L)

            If lsServerVersion > lsLocalVersion Then
                Return True
            End If
            If lsServerVersion < lsLocalVersion Then
                Return False
            End If
        Next
        Return False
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
                        ' Only the first AutoUpdater row is changed.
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
