Option Compare Text
Imports Microsoft.Win32

''' <summary>
''' Manages this product's license state in HKEY_CURRENT_USER\Software under super_category and
''' ProductRegistryKey, combining registry values encrypted through EncrypticDecryptic with online
''' answers from WebConnectClass. UpdateRegistry collects the machine's hardware IDs, builds the
''' encrypted registration string EncryptedREG and creates or reconciles the product key. RegisterME
''' and De_RegisterME write the registered or trial state after the server accepts an activation or
''' a release. RegistrationValidation decrypts the stored Type, checks it against the current
''' hardware and hands off to IsRegistered, which spends a local counter before asking the server
''' again, while EvaluationChecked runs the trial period. State is shared through variables outside
''' this class, such as ActivationCode, Check_Counter, RegistryAccessError, Trial_Act_Date and the
''' hardware IDs, so the functions depend on one another's side effects.
''' </summary>
Friend Class GlobalClass
    ''' <summary>
    ''' Check for trial user status in the system (Trial version information)
    ''' </summary>
    ''' <param name="name"></param>
    ''' <param name="email"></param>
    ''' <param name="contact"></param>
    ''' <param name="country"></param>
    ''' <returns></returns>
    Friend Shared Function EvaluationChecked(ByVal name As String, ByVal email As String, ByVal contact As String, ByVal country As String) As Boolean
        ' Returns False when the product key is missing or the trial has run out, and True
        ' otherwise. Along the way it may register the trial online and record its start date,
        ' taken from the server's reply when one is given, else from the locally seeded "tad"
        ' value.
        Dim SoftWareKey As RegistryKey
        Dim validationmsg As String = ""
        SoftWareKey = Registry.CurrentUser
        Dim SWkey As RegistryKey = Nothing
        Try
            ' Each OpenSubKey opened for writing walks one level down; a missing level throws into
            ' the Catch, which shows "Error - 105" and returns False before any value is read.
            SWkey = SoftWareKey.OpenSubKey("software", True) 'regedit:hkey_current_user\Software
            If SWkey Is Nothing Then Throw New Exception

            SWkey = SWkey.OpenSubKey(super_category, True)
            If SWkey Is Nothing Then Throw New Exception

            SWkey = SWkey.OpenSubKey(ProductRegistryKey, True)
            If SWkey Is Nothing Then Throw New Exception

        Catch
            SoftWareKey.Close()
            MessageBox.Show("Some Values are missing, Please Restart the software OR contact to vendor!", "Error - 105", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
        ' trialvalue is read once and decides the branch below: Nothing means no online trial
        ' registration has been tried yet, "1" means it succeeded, and any other value means an
        ' earlier attempt failed and is retried.
        Dim trialvalue = SWkey.GetValue("trialEntrystatus") '0 for failed trial registration 
        Dim ED As New EncrypticDecryptic()
        Try
            'Resetting back up value of trial period with encryption applied
            If trialvalue Is Nothing Or SWkey.GetValue("tad") Is Nothing Or SWkey.GetValue("afd") Is Nothing Then
                ' Seeds the trial start as today in yyyy-MM-dd and the allowed day count as
                ' encrypted ActiveDays when any of the three values is absent, or when "tad" is
                ' empty, so the expiry check below has a start date to parse.
                SWkey.SetValue("tad", Date.Today.Date.ToString("yyyy-MM-dd"))
                SWkey.SetValue("afd", ED.Encrypt(ActiveDays.ToString()))
            ElseIf SWkey.GetValue("tad").ToString = "" Then
                SWkey.SetValue("tad", Date.Today.Date.ToString("yyyy-MM-dd"))
                SWkey.SetValue("afd", ED.Encrypt(ActiveDays.ToString()))
            End If
            ' Flush commits the seeded values to the registry before the online call is made.
            SWkey.Flush()
            ' Trial activation date [Reading From Registry]
            If Not (SWkey.GetValue("tad") Is Nothing) And Not SWkey.GetValue("tad").ToString = "" Then Trial_Act_Date = Convert.ToDateTime(SWkey.GetValue("tad").ToString)

            'Check for trial version validaiton at initial state of the software.
            If (trialvalue Is Nothing) Then
                'To trial validation through online:
                validationmsg = WebConnectClass.RegisterLater(name, email, contact, country)
                If validationmsg.StartsWith("1") Then
                    '#trial_active_date#2015-12-10
                    Dim trialstartdelimit = "#trial_active_date#"
                    ' Example: a reply of "1#trial_active_date#" followed by a yyyy-MM-dd date
                    ' gives a marker index of 1, and the text after the marker is parsed with that
                    ' exact pattern. The > 0 test works because a successful reply starts with
                    ' "1", so the marker cannot sit at index 0. Without the marker, Trial_Act_Date
                    ' keeps the value read from "tad".
                    If validationmsg.IndexOf(trialstartdelimit) > 0 Then
                        Dim trial_activation_str = validationmsg.Substring(validationmsg.IndexOf(trialstartdelimit) + trialstartdelimit.Length)
                        Trial_Act_Date = Date.ParseExact(trial_activation_str, "yyyy-MM-dd", Nothing)
                    End If
                    ' Storing "1" makes later starts skip the online trial registration, while a
                    ' failed reply stores "0", which sends the next start through the ElseIf retry
                    ' branch.
                    SWkey.SetValue("tad", Trial_Act_Date.ToString("yyyy-MM-dd")) 'Trial date
                    SWkey.SetValue("trialEntrystatus", "1") 'one time entry in trial after success complete
                Else
                    SWkey.SetValue("trialEntrystatus", "0") 'to check online validation at initial state.
                End If
                SWkey.Flush()
            ElseIf (trialvalue.ToString <> "1") Then 'failed in initial register
                'checking for trial version
                validationmsg = WebConnectClass.RegisterLater(name, email, contact, country)

                ' Same handling as the first-attempt branch, for a machine whose earlier online
                ' trial registration did not succeed.
                If validationmsg.StartsWith("1") Then
                    '#trial_active_date#2015-12-10
                    Dim trialstartdelimit = "#trial_active_date#"
                    If validationmsg.IndexOf(trialstartdelimit) > 0 Then
                        Dim trial_activation_str = validationmsg.Substring(validationmsg.IndexOf(trialstartdelimit) + trialstartdelimit.Length)
                        Trial_Act_Date = Date.ParseExact(trial_activation_str, "yyyy-MM-dd", Nothing)
                    End If
                    SWkey.SetValue("tad", Trial_Act_Date.ToString("yyyy-MM-dd")) 'Trial date
                    SWkey.SetValue("trialEntrystatus", "1") 'one time entry in trial after success complete
                Else
                    SWkey.SetValue("trialEntrystatus", "0") 'to check online validation at initial state.
                End If
                SWkey.Flush()
            End If

            'After successfull initial online trial validation 
            If Date.Today.CompareTo(Trial_Act_Date.AddDays(ActiveDays)) > 0 Or RegistryAccessError = True Then
                MessageBox.Show("Trial version for the software has been expired," & vbCrLf & "Please BUY the registration for the software or contact to vendor!", _
                        "Trial Version Expired", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Catch ex As Exception
            ' Any exception in the trial steps is shown as its message, and control continues past
            ' the Finally to the final Return True.
            MsgBox(ex.Message)
        Finally
            ED = Nothing
            ' Finally runs on the normal path and on the Return False at expiry, so both keys are
            ' closed either way.
            If Not (SWkey Is Nothing) Then SWkey.Close()
            If Not (SoftWareKey Is Nothing) Then SoftWareKey.Close()
            SWkey = Nothing
            SoftWareKey = Nothing
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Removing the registration information from the system. So that it can be re-registered with another systems.
    ''' </summary>
    ''' <returns></returns>
    Friend Shared Function De_RegisterME() As Integer
        ' De_Register asks the server to release ActivationCode; only an exact "1" reply counts as
        ' success, and any other reply is shown verbatim and returns 0 without touching the
        ' registry.
        Dim De_Register_Result As String = WebConnectClass.De_Register(ActivationCode)
        If De_Register_Result <> "1" Then
            MessageBox.Show(De_Register_Result) : Return 0
        Else
            ' On success the local state returns to trial: the shared Check_Counter becomes 0, and
            ' the stored activation code, counter and Type are replaced with the encrypted empty
            ' code, "0" and the Trial marker.
            Check_Counter = 0
            Dim Act_Code = ""
            Dim Type As String = "" : Dim Check_Counter_value As String = "0"

            Dim SWkey As RegistryKey = Nothing
            Dim SoftWareKey As RegistryKey = Registry.CurrentUser
            Try
                Dim ED As New EncrypticDecryptic()
                Try
                    Act_Code = ED.Encrypt(Act_Code)
                    Check_Counter_value = ED.Encrypt(Check_Counter.ToString())
                    Type = ED.Encrypt(Registration_Type.Trial.ToString())
                Finally
                    ED = Nothing
                End Try

                SoftWareKey = SoftWareKey.OpenSubKey("software", True)
                SWkey = SoftWareKey.OpenSubKey(super_category, True)
                ' Each level is opened only if the one above exists, so a missing level leaves
                ' SWkey as Nothing; that is reported with a message and the writes are skipped.
                If Not SWkey Is Nothing Then SWkey = SWkey.OpenSubKey(ProductRegistryKey, True)
                If SWkey Is Nothing Then MessageBox.Show("System access permission denied in updating De-Activation Information!", "Access denied", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If Not SWkey Is Nothing Then
                    SWkey.SetValue("Act_Code", Act_Code)
                    SWkey.SetValue("Check_Counter", Check_Counter_value)
                    SWkey.SetValue("Type", Type)
                    SWkey.Flush()
                End If
            Catch
                MessageBox.Show("System access permission denied in updating De-Activation Information!", "Access denied", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return 0
            Finally
                If Not (SWkey Is Nothing) Then SWkey.Close()
                SoftWareKey.Close()
                MessageBox.Show("Your software De-Register on this machine successfully," & vbCrLf & _
                                "You can Activate this software on another Computer.", "De-Register Successfully", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Registration
    ''' </summary>
    ''' <param name="ActCode">Activation code given by user</param>
    ''' <returns>False when the activation code is not accepted, otherwise True</returns>
    ''' <remarks></remarks>
    Friend Shared Function RegisterME(ByVal ActCode As String, ByVal name As String,
                               ByVal email As String, ByVal contact As String, ByVal country As String) As Boolean
        ' Sends the activation code and contact details to the server; a reply not starting with
        ' "1", or an exception from the call, shows "Not Register" and returns False. On
        ' acceptance it stores the code, restarts the check counter at 15 and writes the encrypted
        ' code, counter, hardware IDs, allowed days and activation date into the product key.
        Dim result As String = ""
        Try
            'The registration was successful when the result starts with "1"
            result = WebConnectClass.Register(ActCode, name, email, contact, country)
            If Not result.StartsWith("1") Then
                MessageBox.Show("Unable to Register the software, Please try later!", "Not Register", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to Register the software, Please try later!", "Not Register", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        ActivationCode = ActCode
        Check_Counter = 15 'after User system registration code validated successfully second time counter was started with default value
        Dim Act_Code = "", Check_Counter_value = "" : Dim ExpiredDays_strs = ""
        Dim sysResetON As String = "" : Dim NicIDValue As String = "" : Dim ExpiredDays = "" : Dim ActvDate As String = ""
        ' The reply carries the activation date and the valid-days count after the markers in
        ' ret_activation_date_str and ret_valid_days_str, in either order. In order 1 (date marker
        ' first) the days value is everything after the days marker, the reply is cut at that
        ' marker, and the date is what remains after the date marker; order 2 swaps the roles.
        ' Example: "1", date marker, D, days marker, N gives ActvDate D and ExpiredDays_strs N.
        If result.IndexOf(ret_activation_date_str) > 0 Then
            If (result.IndexOf(ret_valid_days_str, result.IndexOf(ret_activation_date_str))) > 0 Then 'order 1
                ExpiredDays_strs = result.Substring(result.IndexOf(ret_valid_days_str) + ret_valid_days_str.Length)
                result = result.Remove(result.IndexOf(ret_valid_days_str))
                ActvDate = result.Substring(result.IndexOf(ret_activation_date_str) + ret_activation_date_str.Length)
            ElseIf (result.IndexOf(ret_activation_date_str, result.IndexOf(ret_valid_days_str))) > 0 Then 'order 2
                ActvDate = result.Substring(result.IndexOf(ret_activation_date_str) + ret_activation_date_str.Length)
                result = result.Remove(result.IndexOf(ret_activation_date_str))
                ExpiredDays_strs = result.Substring(result.IndexOf(ret_valid_days_str) + ret_valid_days_str.Length)
            End If
        End If

        ' Every value is encrypted before any registry write, so a failure here leaves the key
        ' untouched. Converting ActvDate also fills Regis_Act_Date, and text that cannot be
        ' converted lands in the Catch.
        Dim ED As New EncrypticDecryptic()
        Try
            Act_Code = ED.Encrypt(ActivationCode)
            Check_Counter_value = ED.Encrypt(Check_Counter.ToString())
            ' sysResetON holds the encrypted processor ID and ExpiredDays the encrypted hard drive
            ' ID; they are written under ProcID and HDID below.
            sysResetON = ED.Encrypt(Processor_ID)
            NicIDValue = ED.Encrypt(MAC_ID)
            ExpiredDays = ED.Encrypt(HardDrive_ID)
            ExpiredDays_strs = ED.Encrypt(ExpiredDays_strs)
            Regis_Act_Date = Convert.ToDateTime(ActvDate)
        Catch
            PermissionAcessMessage()
            Return True
        Finally
            ED = Nothing
        End Try

        Dim SoftWareKey As RegistryKey = Nothing : Dim SWkey As RegistryKey = Nothing
        Try
            SoftWareKey = Registry.CurrentUser
            SoftWareKey = SoftWareKey.OpenSubKey("software", True)
            SWkey = SoftWareKey.OpenSubKey(super_category, True)
            If Not SWkey Is Nothing Then SWkey = SWkey.OpenSubKey(ProductRegistryKey, True)

            If (SWkey Is Nothing) Then PermissionAcessMessage() : Return True

            SWkey.SetValue("Act_Code", Act_Code)
            SWkey.SetValue("Check_Counter", Check_Counter_value)
            ' Type receives EncryptedREG, which UpdateRegistry builds from Registration, the three
            ' hardware IDs and Product_Name; RegistrationValidation later decrypts it and compares
            ' those IDs with the current machine.
            SWkey.SetValue("Type", EncryptedREG)
            SWkey.SetValue("ProcID", sysResetON)
            SWkey.SetValue("NICID", NicIDValue)
            SWkey.SetValue("HDID", ExpiredDays)
            SWkey.SetValue("afd", ExpiredDays_strs)
            ' Actd is stored as plain reply text, unlike the other values, and IsRegistered
            ' rewrites the same afd and Actd names after each successful online check.
            SWkey.SetValue("Actd", ActvDate)
            SWkey.Close()
        Catch
            PermissionAcessMessage()
            Return True
        Finally
            If Not SWkey Is Nothing Then SWkey.Close()
            SoftWareKey.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' User System Registration validation check 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function RegistrationValidation() As Boolean
        ' Returns True only when the stored Type decrypts to this product's registration string,
        ' the hardware IDs still match and IsRegistered accepts. A trial Type returns False
        ' without setting RegistryAccessError, while a missing, expired or foreign Type sets it,
        ' so EvaluationChecked also reports expiry.
        Dim ED As EncrypticDecryptic
        Dim registered As Boolean = False : Dim Check_Counter_value = "0" : Dim ExpiredType As String = ""
        Dim SWkey As RegistryKey = Nothing
        Try
            ' GlobalRegistry.OpenRegistry supplies the product key; Nothing is treated as an
            ' access failure and sets RegistryAccessError.
            SWkey = GlobalRegistry.OpenRegistry()
            If SWkey Is Nothing Then
                MessageBox.Show("System access permissions denied." & vbCrLf & vbCrLf & _
                                "Please restart the Software OR contact to Vendor.", "Access denied - 001", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                RegistryAccessError = True
                Return False
            Else
                ED = New EncrypticDecryptic()
                Dim getVal = ""
                If SWkey.GetValue("Type") IsNot Nothing Then
                    getVal = SWkey.GetValue("Type").ToString()
                    ExpiredType = ED.Decrypt(getVal)
                End If
                If SWkey.GetValue("Act_Code") IsNot Nothing Then
                    ' ActivationCode is loaded into the shared variable here because IsRegistered
                    ' sends it to the server when the counter runs out.
                    ActivationCode = ED.Decrypt(SWkey.GetValue("Act_Code").ToString())
                End If

                'Trial or Registration value from system registry
                If getVal = "" Or ExpiredType = Registration_Type.Expired.ToString Then
                    RegistryAccessError = True
                    Return False
                ElseIf ExpiredType = Registration_Type.Trial.ToString Then 'Trial validation process
                    Return False
                End If
                getVal = ExpiredType

                'Validating the Encryption activation base string from Encrypted save value
                If Not (getVal.StartsWith(Registration) And getVal.EndsWith(Product_Name)) Then
                    RegistryAccessError = True
                    Return False
                End If

                Dim hd_firstindex As Integer = getVal.IndexOf("hd_id:")
                Dim pr_firstindex As Integer = getVal.IndexOf("pr_id:")
                Dim mc_firstindex As Integer = getVal.IndexOf("mc_id:")
                'End is Crtiaclly Indicates the ":" next to containing string ex: "hd_id:12345:"
                Dim pr_value As String = getVal.Substring(pr_firstindex, getVal.IndexOf(":", pr_firstindex + 6) - pr_firstindex).Replace("pr_id:", "")
                Dim hd_value As String = getVal.Substring(hd_firstindex, getVal.IndexOf(":", hd_firstindex + 6) - hd_firstindex).Replace("hd_id:", "")
                Dim mc_value As String = getVal.Substring(mc_firstindex, getVal.IndexOf(":", mc_firstindex + 6) - mc_firstindex).Replace("mc_id:", "")

                ' The machine is accepted while at most one of the three IDs has changed: a new
                ' network adapter alone still passes, but a new processor together with a new hard
                ' drive fails.
                If (Processor_ID <> pr_value And HardDrive_ID <> hd_value) _
                            Or (Processor_ID <> pr_value And MAC_ID <> mc_value) _
                            Or (MAC_ID <> mc_value And HardDrive_ID <> hd_value) Then
                    RegistryAccessError = True
                    registered = False
                Else
                    If Not SWkey.GetValue("Check_Counter") Is Nothing Then
                        Check_Counter_value = ED.Decrypt(SWkey.GetValue("Check_Counter").ToString())
                    End If
                    ' A missing Check_Counter leaves the default "0", which makes IsRegistered go
                    ' to the server at once.
                    registered = IsRegistered(Check_Counter_value, ED, SWkey)
                End If
            End If
        Catch
            ' Any exception, including a failed decrypt, an ID parse or a counter that is not a
            ' number, is reported as "Access denied - 002" and counts as a registry access error.
            MessageBox.Show("System access permissions denied" & vbCrLf & vbCrLf & _
                        "Please restart the Software OR contact to Vendor.", "Access denied - 002", MessageBoxButtons.OK, MessageBoxIcon.Error)
            RegistryAccessError = True
            Return False
        Finally
            If Not SWkey Is Nothing Then SWkey.Close()

            ED = Nothing
        End Try
        Return registered
    End Function

    ''' <summary>
    ''' Returns the validation for the software; the status of the vendor order is checked online once the use counter runs out
    ''' </summary>
    ''' <param name="check_counter">Counter value for checking</param>
    ''' <param name="ED">Endoding a plain text to ciper, Decoding cipher to plain text</param>
    ''' <param name="SWKey">Registry's setcurrentuser use to write the values. when setting to new values.</param>
    ''' <returns>Varefication boolean value</returns>
    Public Shared Function IsRegistered(ByVal check_counter As String, ByVal ED As EncrypticDecryptic, ByVal SWKey As Microsoft.Win32.RegistryKey) As Boolean
        ' The counter lets most starts skip the server: a stored value above zero is decremented
        ' and written back, so 15 becomes 14, and at zero the server is asked about
        ' ActivationCode. An expired or unauthenticated reply clears the code, counter and Type
        ' and returns False. A reply starting with "1" resets the counter to 15 and refreshes afd
        ' and Actd. Any other reply keeps status True with a counter of 0, so the next start asks
        ' again.
        Dim status As Boolean = True
        Dim activation_date As String = "" : Dim Actvitenexpired As String = ""
        Dim check_days As Integer = 0

        Try
            'Using the process count, user don't have to wait every time for checking the software status. 
            If Convert.ToInt32(check_counter) > 0 Then
                check_days = Convert.ToInt32(check_counter)
                check_days -= 1
            Else
                Dim retstr As String = WebConnectClass.RegistrationCheck(ActivationCode)

                ' The > 0 test needs the phrase to follow at least one character of the reply.
                If retstr.IndexOf("Now it has been expired") > 0 Then
                    MessageBox.Show(retstr, "Licence Expired", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    'Nullify the value so that, it will directly unregistered when opens for next
                    setCheckingValue(SWKey, "", "", "")
                    status = False
                ElseIf retstr.StartsWith("Unable to authenticate") Then
                    setCheckingValue(SWKey, "", "", "")
                    status = False
                ElseIf retstr.StartsWith("1") Then
                    'REvaluate counter value's
                    check_days = 15
                    ' Parsed the same two ways as the reply in RegisterME.
                    If retstr.IndexOf(ret_activation_date_str) > 0 Then
                        If (retstr.IndexOf(ret_valid_days_str, retstr.IndexOf(ret_activation_date_str))) > 0 Then 'order 1
                            Actvitenexpired = retstr.Substring(retstr.IndexOf(ret_valid_days_str) + ret_valid_days_str.Length)
                            retstr = retstr.Remove(retstr.IndexOf(ret_valid_days_str))
                            activation_date = retstr.Substring(retstr.IndexOf(ret_activation_date_str) + ret_activation_date_str.Length)
                        ElseIf (retstr.IndexOf(ret_activation_date_str, retstr.IndexOf(ret_valid_days_str))) > 0 Then 'order 2
                            activation_date = retstr.Substring(retstr.IndexOf(ret_activation_date_str) + ret_activation_date_str.Length)
                            retstr = retstr.Remove(retstr.IndexOf(ret_activation_date_str))
                            Actvitenexpired = retstr.Substring(retstr.IndexOf(ret_valid_days_str) + ret_valid_days_str.Length)
                        End If
                    End If

                    SWKey.SetValue("afd", ED.Encrypt(Actvitenexpired))
                    SWKey.SetValue("Actd", activation_date)

                End If
            End If
            ' Only a successful or skipped check writes the new counter; on False the counter was
            ' already cleared by setCheckingValue.
            If status Then SWKey.SetValue("Check_Counter", ED.Encrypt(check_days.ToString()))
        Finally
            ' Flush runs even when an exception leaves the method, so values set before the
            ' failure are committed.
            SWKey.Flush()
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Reads the hardware IDs through SystemIDClass into the shared variables, encrypts them with
    ''' the product details and the Trial and Expired markers, and builds EncryptedREG. It then
    ''' opens or creates the product key, rewrites the ID and product values and decides the stored
    ''' Type. A freshly created key gets Trial, a registration string that fails the prefix or
    ''' hardware checks gets Expired, and an expired entry with a stored code is restored to
    ''' EncryptedREG when the server replies "1". Returns False when reading IDs, encrypting or
    ''' reaching the registry fails.
    ''' </summary>
    Friend Shared Function UpdateRegistry() As Boolean
        Dim System_ID As SystemIDClass = Nothing
        Try
            System_ID = New SystemIDClass(Product_Code)
            GlobalVariables.System_ID = System_ID.GetSystemID
            HardDrive_ID = System_ID.HrdDriveID
            Processor_ID = System_ID.GetProcessorID
            MAC_ID = System_ID.GetMACID

        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally
            System_ID = Nothing
        End Try

        Dim ED As EncrypticDecryptic = Nothing
        Dim NICID, ProcID, HDID, Pr_name, Pr_version, Pr_code, Act_code, check_counter As String
        Dim Trial, Expired, Tempvalue As String

        Try
            ED = New EncrypticDecryptic()
            NICID = ED.Encrypt(Processor_ID)
            ProcID = ED.Encrypt(MAC_ID)
            HDID = ED.Encrypt(HardDrive_ID)
            Pr_code = ED.Encrypt(Product_Code)
            Pr_name = ED.Encrypt(Product_Name)
            Pr_version = ED.Encrypt(Product_Version)
            Act_code = ED.Encrypt(ActivationCode)
            check_counter = ED.Encrypt(GlobalVariables.Check_Counter.ToString())

            ' Trial and Expired are kept as ciphertexts so the stored Type can be compared without
            ' decrypting; the comparisons at the end need Encrypt to give the same output for the
            ' same input each time.
            Trial = ED.Encrypt(Registration_Type.Trial.ToString())
            Expired = ED.Encrypt(Registration_Type.Expired.ToString())
            Tempvalue = ED.Encrypt(GlobalVariables.tempValue)
            ' The layout "Registration:hd_id:H:pr_id:P:mc_id:M:pr_name:Product_Name" gives every
            ' ID a trailing colon, which the parsers here and in RegistrationValidation rely on to
            ' find where each value ends.
            EncryptedREG = ED.Encrypt(Registration & ":hd_id:" & HardDrive_ID & ":pr_id:" & Processor_ID & ":mc_id:" & MAC_ID & ":pr_name:" & Product_Name)

        Catch ex As Exception
            MsgBox(ex.Message)
            ED = Nothing : Return False
        End Try

        Dim SWkey As RegistryKey = Nothing : Dim SoftWareKey As RegistryKey = Nothing
        Try
            SoftWareKey = Registry.CurrentUser
            SoftWareKey = SoftWareKey.OpenSubKey("software", True)
            SWkey = SoftWareKey.OpenSubKey(super_category, True)
            ' A missing key is created with read-write access and EntryStatus becomes
            ' EntryType.Mew, which later seeds the trial state instead of reconciling old values.
            If SWkey Is Nothing Then
                SWkey = SoftWareKey.CreateSubKey(super_category, RegistryKeyPermissionCheck.ReadWriteSubTree)
                EntryStatus = EntryType.Mew
            End If

            ' SoftWareKey is reused for the super_category key so the Finally below closes it.
            SoftWareKey = SWkey
            SWkey = SoftWareKey.OpenSubKey(ProductRegistryKey, True)
            If SWkey Is Nothing Then
                SWkey = SoftWareKey.CreateSubKey(ProductRegistryKey, RegistryKeyPermissionCheck.ReadWriteSubTree)
                EntryStatus = EntryType.Mew
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            If Not (SWkey Is Nothing) Then SWkey.Close()
            If Not (SoftWareKey Is Nothing) Then SoftWareKey.Close()
            ED = Nothing
            PermissionAcessMessage()
            Return False
        End Try

        If SWkey Is Nothing Then Return False
        Try

            setCheckingIDs(SWkey, NICID, ProcID, HDID)
            SWkey.SetValue("Prod_Name", Pr_name)
            SWkey.SetValue("Prod_Version", Pr_version)
            SWkey.SetValue("Prod_Code", Pr_code)
            SWkey.Flush()
            ' A new entry gets the current code, the counter and the Trial marker, and the
            ' function returns at once; the Finally still closes the keys.
            If EntryStatus = EntryType.Mew Then
                setCheckingValue(SWkey, Act_code, check_counter, Trial)
                Return True
            End If

            Dim cation_code As Object = SWkey.GetValue("Act_Code")
            Dim type As Object = SWkey.GetValue("Type")
            If cation_code Is Nothing Or type Is Nothing And cation_code.ToString = "" Then
                setCheckingValue(SWkey, Act_code, check_counter, Expired)
            ElseIf (type Is Nothing Or type.ToString = Expired) And _
                        (Not cation_code Is Nothing And cation_code.ToString <> "") Then
                ' When a code is stored but Type is missing or Expired, the code is decrypted into
                ' the shared ActivationCode and checked online; an exact "1" reply restores the
                ' registered Type built above.
                ActivationCode = ED.Decrypt(cation_code.ToString())
                Dim uid = WebConnectClass.RegistrationCheck(ActivationCode)
                If uid = "1" Then
                    SWkey.SetValue("Act_Code", cation_code)
                    SWkey.SetValue("Check_Counter", check_counter)
                    SWkey.SetValue("Type", EncryptedREG)
                    SWkey.Flush()
                End If
            End If
            type = SWkey.GetValue("Type", "")

            Dim Typestr = type.ToString()
            ' A Type that is neither marker is treated as a registration string: it is decrypted
            ' and checked for prefix, suffix and the same at-most-one-changed hardware rule as
            ' RegistrationValidation, and any mismatch downgrades it to Expired.
            If Not ((Typestr = Trial) Or (Typestr = Expired)) Then
                Typestr = ED.Decrypt(Typestr)
                If Not (Typestr.StartsWith(Registration) And Typestr.EndsWith(Product_Name)) Then
                    setCheckingValue(SWkey, Act_code, check_counter, Expired)
                Else
                    Dim hd_firstindex As Integer = Typestr.IndexOf("hd_id:")
                    Dim pr_firstindex As Integer = Typestr.IndexOf("pr_id:")
                    Dim mc_firstindex As Integer = Typestr.IndexOf("mc_id:")
                    'End is Crtiaclly Indicates the ":" next to containing string ex: "hd_id:12345:"
                    Dim pr_value As String = Typestr.Substring(pr_firstindex, Typestr.IndexOf(":", pr_firstindex + 6) - pr_firstindex).Replace("pr_id:", "")
                    Dim hd_value As String = Typestr.Substring(hd_firstindex, Typestr.IndexOf(":", hd_firstindex + 6) - hd_firstindex).Replace("hd_id:", "")
                    Dim mc_value As String = Typestr.Substring(mc_firstindex, Typestr.IndexOf(":", mc_firstindex + 6) - mc_firstindex).Replace("mc_id:", "")
                    If (Processor_ID <> pr_value And HardDrive_ID <> hd_value) _
                               Or (Processor_ID <> pr_value And MAC_ID <> mc_value) _
                                   Or (MAC_ID <> mc_value And HardDrive_ID <> hd_value) Then
                        setCheckingValue(SWkey, Act_code, check_counter, Expired)
                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            PermissionAcessMessage()
            Return False
        Finally
            If Not (SWkey Is Nothing) Then SWkey.Close()
            If Not (SoftWareKey Is Nothing) Then SoftWareKey.Close()
            ED = Nothing
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Shared message for registry access failures in RegisterME and UpdateRegistry.
    ''' </summary>
    Private Shared Sub PermissionAcessMessage()
        MessageBox.Show("System access permission denied" & vbCrLf & vbCrLf & _
                        "Please run the software as administrator or contact to vendor.", _
                        "Access denied", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Process.Start opens the GlobalVariables.Help target with its associated handler; any failure
    ''' is shown as its message.
    ''' </summary>
    Friend Shared Sub Help()
        Try
            Process.Start(GlobalVariables.Help)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as Help, for the GlobalVariables.Buy target.
    ''' </summary>
    Friend Shared Sub Buy()
        Try
            Process.Start(GlobalVariables.Buy)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the three values that decide the license state in one step and flushes. The values
    ''' are stored as given, so callers pass ciphertexts, except IsRegistered, which passes empty
    ''' text to clear the entry.
    ''' </summary>
    Public Shared Sub setCheckingValue(ByVal SWKey As Microsoft.Win32.RegistryKey, ByVal act_code As String, ByVal check_counter As String, ByVal expiretype As String)
        SWKey.SetValue("Act_Code", act_code)
        SWKey.SetValue("Check_Counter", check_counter)
        SWKey.SetValue("Type", expiretype)
        SWKey.Flush()
    End Sub

    ''' <summary>
    ''' Sets the system registry values in CurrentUser's original license registry
    ''' </summary>
    ''' <param name="SWKey">Registry key of the license which are going to edit.</param>
    ''' <param name="proc_id">Processor ID to validate system against another computer.</param>
    ''' <param name="mac_id">Mac ID to validate system against another computer.</param>
    ''' <param name="hd_id">HardDrive ID to validate a system against another computer.</param>
    ''' <remarks></remarks>
    Public Shared Sub setCheckingIDs(ByVal SWKey As Microsoft.Win32.RegistryKey, ByVal proc_id As String, ByVal mac_id As String, ByVal hd_id As String)
        ' Values are written exactly as passed; UpdateRegistry passes ciphertexts.
        SWKey.SetValue("ProcID", proc_id)
        SWKey.SetValue("NICID", mac_id)
        SWKey.SetValue("HDID", hd_id)
        SWKey.Flush()
    End Sub

    ''' <summary>
    ''' frm is late bound as Object, so at run time it must expose Evaluate, ShowInTaskbar,
    ''' ShowDialog and Dispose. EvaluateON is set and the Evaluate control disabled before the modal
    ''' dialog opens, the form is disposed after it closes, and any exception is ignored.
    ''' </summary>
    Friend Shared Sub ShowRegistrationForm(ByVal frm As Object)
        Try
            EvaluateON = True
            frm.Evaluate.Enabled = False
            frm.ShowInTaskbar = False
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
        End Try
    End Sub


End Class
