''' <summary>
''' Requests to the vendor's licence server, at the address of the setting LicenceServer.
''' Each returns the server's answer, or the error's message when the server can't be reached.
''' </summary>
Friend Class WebConnectClass
    Friend Shared Function Register(ByVal code As String, ByVal name As String, ByVal email As String, ByVal contact As String, ByVal country As String) As String
        Return Send("register", "code", code, "name", name, "email", email, "contact", contact, "country", country)
    End Function

    Friend Shared Function RegisterLater(ByVal name As String, ByVal email As String, ByVal contact As String, ByVal country As String) As String
        Return Send("trial", "name", name, "email", email, "contact", contact, "country", country)
    End Function

    Friend Shared Function De_Register(ByVal code As String) As String
        Return Send("deregister", "code", code)
    End Function

    Friend Shared Function RegistrationCheck(ByVal code As String) As String
        Return Send("check", "code", code)
    End Function

    ''' <summary>Posts the product's and this machine's ids with the given name and value pairs to the server's page for the action.</summary>
    Private Shared Function Send(ByVal action As String, ByVal ParamArray fields As String()) As String
        Dim form As New Specialized.NameValueCollection()
        form.Add("product", Product_Code)
        form.Add("system", System_ID)
        For i As Integer = 0 To fields.Length - 1 Step 2
            form.Add(fields(i), fields(i + 1))
        Next
        Try
            Using client As New WebClient()
                Return Encoding.UTF8.GetString(client.UploadValues(MySettings.Default.LicenceServer & action, form))
            End Using
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
