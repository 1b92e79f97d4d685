' Members of LibUpdate that its code uses and no file declares: the state passed through the
' asynchronous read/write of Download and ExtractFileFromZip (GotData), and the oFile handle
' released in IsConnectionAvailable.
Imports System.IO
Imports System.Net

Partial Public Class LibUpdate
    Private oFile As FileStream

    Private Class State
        Public Data As Byte() = New Byte(8191) {}
        Public InputStream As Stream
        Public OutputStream As Stream
        Public Response As HttpWebResponse
        Public DontCloseInputStream As Boolean
    End Class
End Class
