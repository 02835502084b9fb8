Namespace Passwordstate
    Public Class Common
        Public Shared Function ReturnCSSStyling() As String
            Return "<style>body{font-family:sans-serif}</style>"
        End Function
        ''' <summary>
        ''' A database null gives an empty array; any other value is cast to Byte() on return, so it
        ''' must already hold a byte array.
        ''' </summary>
        Public Shared Function CheckNullByte(Value As Object) As Byte()
            If IsDBNull(Value) Then Return New Byte() {}
            Return Value
        End Function
        Public Shared Sub AddDebugInfoData(Title As String, Details As String, Type As String)
            Try
                ' Failures while writing the log are swallowed, so logging never breaks the
                ' caller. Line feeds in Details become spaces, which keeps each entry on one line.
                ' The tests search this file for the SecurityException message.
                IO.File.AppendAllText(Web.HttpRuntime.AppDomainAppPath & "App_Data/debug.log", Now.ToString("s") & " " & Type & " " & Title & ": " & Details.Replace(vbLf, " ") & vbLf)
            Catch
            End Try
        End Sub
    End Class
    Public Class Crypto
        ''' <summary>
        ''' Value holds the 16-byte IV followed by the ciphertext, and the key is read as base64
        ''' from the AESKey setting on every call. A value shorter than 16 bytes gives a negative
        ''' count and throws.
        ''' </summary>
        Public Shared Function AES_Decrypt(Value As Byte()) As String
            Using Aes = Security.Cryptography.Aes.Create()
                Aes.Key = Convert.FromBase64String(Configuration.ConfigurationManager.AppSettings("AESKey"))
                Aes.IV = Value.Take(16).ToArray()
                Return Text.Encoding.UTF8.GetString(Aes.CreateDecryptor().TransformFinalBlock(Value, 16, Value.Length - 16))
            End Using
        End Function
    End Class
    Public Class Password
        Public Shared Function ExtractPasswordValue(Table As String, KeyField As String, KeyValue As String, Field As String, Value As String) As String
            ' The empty last element adds a trailing pipe. For example, "UserAccounts", "UserID",
            ' "copy", "Password" gives "UserAccounts|UserID|copy|Password|". A stored value
            ' "UserAccounts|UserID|copy|Password|secret" then returns "secret", while a value
            ' copied from another row throws. The ordinal comparison makes case matter.
            Dim Prefix As String = String.Join("|", Table, KeyField, KeyValue, Field, "")
            If Not Value.StartsWith(Prefix, StringComparison.Ordinal) Then Throw New Security.SecurityException("Stored value is not for " & Prefix)
            Return Value.Substring(Prefix.Length)
        End Function
    End Class
End Namespace
