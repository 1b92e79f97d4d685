''' <summary>
''' Bundles an OMS session key, an OMSServices instance and a Boolean flag.
''' </summary>
Public Class OMSServiceHelper
    Public Structure OMSConnectionHelper
        Public OmsSesssionKey As String
        Public ltOMSService As OMSMessagingAPI.Services.OMSServices
        Public OMService As Boolean

    End Structure
End Class
