''' <summary>
''' WebClient whose GetWebRequest override copies Timeout onto every request it creates, and
''' AllowWriteStreamBuffering onto HTTP ones.
''' </summary>
Public Class clsExtWebClient
    Inherits System.Net.WebClient

    ''' <summary>
    ''' In milliseconds; 100000 is 100 seconds.
    ''' </summary>
    Public Property Timeout As Integer = 100000

    Public Property AllowWriteStreamBuffering As Boolean

    Protected Overrides Function GetWebRequest(ByVal address As System.Uri) As System.Net.WebRequest

        Dim objRequest As System.Net.WebRequest
        objRequest = MyBase.GetWebRequest(address)

        If objRequest IsNot Nothing Then
            objRequest.Timeout = Me.Timeout
            If TypeOf objRequest Is System.Net.HttpWebRequest Then
                DirectCast(objRequest, System.Net.HttpWebRequest).AllowWriteStreamBuffering = Me.AllowWriteStreamBuffering
            End If
        End If

        Return objRequest

    End Function

End Class
