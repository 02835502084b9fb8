Imports Microsoft.VisualBasic
Imports System
Imports Telerik.Web.UI
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls


Partial Public Class upgrades_auth_forms
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Runs only on the first request, not on postbacks: it sets the session timeout to 1440
    ''' minutes and writes the shared CSS styling into the page head.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack
            Session.Timeout = 1440
            litHead.Text = Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()
        End If

    End Sub

    Protected Sub LogonButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogonButton.Click

        ' The name is lower-cased and trimmed, so this same normalised value is used both for the
        ' lookup and as the stored session UserID.
        Dim UserName as String = UserID.Text.ToLower.Trim

        If AuthenticateUser(UserName, Password.Text) Then
            Session("UserID") = UserName
            ' Passing true ends the response, so nothing after the redirect runs on success.
            HttpContext.Current.Response.Redirect("/upgrades/step2.aspx", true)
        Else
            Session("Authenticated") = ""
            StatusLabel.Text = "Status: Incorrect UserName or Password"
            StatusLabel.ForeColor = Drawing.Color.Red
        End If

    End Sub

    Public Shared Function AuthenticateUser(UserName as String, Password As String) As Boolean

        Dim ReturnValue as Boolean = False
        Dim sql As String = ""

        Try

                Using ADUserConnection As New OleDb.OleDbConnection("Provider=SQLNCLI11;" & System.Configuration.ConfigurationManager.ConnectionStrings("PasswordstateConnectionString").ConnectionString)
                ADUserConnection.Open()

                sql = "SELECT * FROM [UserAccounts] WHERE (UserID = ?)"
                Using ADUserCMD As New OleDb.OleDbCommand(sql, ADUserConnection)
                ' OleDb binds the ? placeholder by position, so the parameter name here is not
                ' used for matching.
                ADUserCMD.Parameters.AddWithValue("@UserID", UserName)

                Using dataReader As OleDb.OleDbDataReader = ADUserCMD.ExecuteReader
                If dataReader.HasRows Then
                    While dataReader.Read
                        ' Each row's stored password is decrypted, passed through
                        ' ExtractPasswordValue, and compared case-sensitively with the typed
                        ' password. Any matching row sets the result to True, and a later row
                        ' never resets it.
                        If Password = Passwordstate.Password.ExtractPasswordValue("UserAccounts", "UserID", UserName, "Password", Passwordstate.Crypto.AES_Decrypt(Passwordstate.Common.CheckNullByte(dataReader("Password")))) Then
                            ReturnValue = True
                        End If
                    End While
                End If

                End Using
                End Using
                End Using

        Catch ex As Exception
            ' On any exception the details are saved to the session and the debug log, and the
            ' result stays False.
            HttpContext.Current.Session("ErrorCode") = ex.Message.ToString
            HttpContext.Current.Session("stacktrace") = ex.StackTrace.ToString
            Passwordstate.Common.AddDebugInfoData("General Error", "Error Code = " & ex.Message.ToString() & ", StackTrace = " & ex.StackTrace.ToString(), "Error")
        Finally
            ' Assigning to the function name inside Finally sets the value that is returned.
            AuthenticateUser = ReturnValue
        End Try

    End Function

End Class
