' Written for the build: DBException and ErrorCodeHelper are declared nowhere that 009 can use
' (027 holds its own ErrorCodeHelper, but 027 uses 009).
Imports System.IO

''' <summary>
''' A database failure with its code: the server's error number, or the framework's own codes
''' (106 to 109 key generator settings, 1000 log classes, 2000 and 2001 general).
''' </summary>
<Serializable()> _
Public Class DBException
    Inherits Exception

    Public ReadOnly ErrorCode As Integer

    Public Sub New(ByVal ErrorCode As Integer, ByVal Message As String)
        MyBase.New(Message)
        Me.ErrorCode = ErrorCode
    End Sub
End Class

''' <summary>
''' Error code texts read from config\ErrorCodes.txt under the program folder, one "code|text" a
''' line; empty lines and lines starting with # are skipped, and the first text of a code wins.
''' </summary>
Public Class ErrorCodeHelper
    Public m_Errorcode As New Dictionary(Of Integer, String)

    Public Sub New()
        Dim sFile As String = Path.Combine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config"), "ErrorCodes.txt")
        Try
            For Each sLine As String In File.ReadAllLines(sFile)
                If sLine.Length > 0 AndAlso sLine(0) <> "#"c Then
                    Dim arrParts() As String = sLine.Split("|"c)
                    If arrParts(0) <> "" AndAlso Not m_Errorcode.ContainsKey(CInt(arrParts(0))) Then
                        m_Errorcode.Add(CInt(arrParts(0)), arrParts(1).Trim)
                    End If
                End If
            Next
        Catch ex As Exception
            ' A missing or unreadable file leaves the table empty.
        End Try
    End Sub
End Class
