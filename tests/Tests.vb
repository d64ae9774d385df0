''' <summary>
''' The add-in's jobs as Excel reaches them: through ThisAddIn's startup and ribbon callbacks, its forms
''' and GlobalClass, with the licence server stand-in refusing every request. Each test starts from a
''' clean product key; a timer answers the modal dialogs that the code opens.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class AddInTests
    ''' <summary>
    ''' Tests match this with StartsWith, so text after it in the message box may vary.
    ''' </summary>
    Private Const Expired As String = "Trial version for the software has been expired"

    <OneTimeSetUp>
    Public Sub StartLicenceServer()
        ' Started once for the whole fixture; since it refuses every request, every path that asks
        ' the server takes its refusal branch.
        LicenceServer.LicenceServer.Start()
    End Sub

    <SetUp>
    Public Sub CleanProductKey()
        ' Deletes the vendor key with the product key below it, without throwing when it is
        ' missing, then resets the module fields, which outlive each test in this process.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\" & super_category, False)
        EntryStatus = 0
        RegistryAccessError = False
        ActivationCode = ""
    End Sub

    <Test>
    Public Sub NavigatorListsTheBooksAndActivatesTheChosenSheetOrBook()
        Dim app As New Excel.Application()
        app.Workbooks.Open(Path.Combine(TestContext.CurrentContext.TestDirectory, "data", "Sales.xlsx"))
        app.Workbooks.Open(Path.Combine(TestContext.CurrentContext.TestDirectory, "data", "Budget.xlsx"))
        ' Makes South active before the add-in loads, so the navigator should open with it
        ' selected.
        app.Workbooks.Item("Sales.xlsx").Sheets.Item("South").Activate()
        Dim addIn As New ThisAddIn(app)
        ' With a fresh key, startup finds no licence and opens the registration form; clicking
        ' Evaluate starts a trial and sets Licensed.
        Answering(AddressOf addIn.ThisAddIn_Startup, Sub(form) CType(form, frmRegistration).Evaluate.PerformClick())

        Answering(Sub() Press(addIn, "Workbooks Navigator"),
                  Sub(form)
                      Dim tree As TreeView = CType(form, frmBookManager).tvSheets
                      ' Books are expected in the order they were opened and sheets in the order
                      ' of each file's xl/workbook.xml.
                      Assert.That(tree.Nodes.Cast(Of TreeNode).Select(Function(book) book.Text & ": " & String.Join(", ", book.Nodes.Cast(Of TreeNode).Select(Function(sheet) sheet.Text))),
                                  [Is].EqualTo({"Sales.xlsx: North, South, Summary", "Budget.xlsx: 2026, Plan, Actual, Notes"}))
                      Assert.That(tree.SelectedNode.Text, [Is].EqualTo("South"))
                      ' Nodes(1).Nodes(2) is Budget's third sheet, Actual; selecting it must
                      ' activate that sheet and its book.
                      tree.SelectedNode = tree.Nodes(1).Nodes(2)
                      Assert.That(app.ActiveWorkbook.Name & "!" & app.ActiveSheet.Name, [Is].EqualTo("Budget.xlsx!Actual"))
                      ' Selecting a book node activates the book with the sheet it showed last:
                      ' Sales last showed South, not its first sheet North.
                      tree.SelectedNode = tree.Nodes(0)
                      Assert.That(app.ActiveWorkbook.Name & "!" & app.ActiveSheet.Name, [Is].EqualTo("Sales.xlsx!South"))
                      CType(form, frmBookManager).btnBookCommand.PerformClick()
                  End Sub)
    End Sub

    <Test>
    Public Sub NavigatorOpensTheRegistrationFormWhileNeitherTrialNorRegistrationHolds()
        Dim addIn As New ThisAddIn(New Excel.Application())
        ' With no answer, the registration form is just closed, so Licensed stays False.
        Answering(AddressOf addIn.ThisAddIn_Startup)
        Dim opened As New List(Of Form)
        Answering(Sub() Press(addIn, "Workbooks Navigator"), Sub(form) opened.Add(form))
        Assert.That(opened.Single(), [Is].InstanceOf(Of frmRegistration))
        ' Once startup has run, the registration form is expected to open with Evaluate disabled.
        Assert.That(CType(opened(0), frmRegistration).Evaluate.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub FirstStartWritesATrialAndASecondStartSucceeds()
        ' An empty result means that no message box opened during either start.
        Assert.That(Answering(Sub()
                                  Assert.That(GlobalClass.UpdateRegistry(), [Is].True)
                                  Assert.That(GlobalClass.RegistrationValidation(), [Is].False)
                                  ' Resetting EntryStatus to 0 makes the second UpdateRegistry
                                  ' behave as a start that finds the product key already there.
                                  EntryStatus = 0
                                  Assert.That(GlobalClass.UpdateRegistry(), [Is].True)
                              End Sub), [Is].Empty)
        ' A fresh EncrypticDecryptic can decrypt the value because its key and IV come only from
        ' the product constants.
        Assert.That(New EncrypticDecryptic().Decrypt(OpenRegistry().GetValue("Type")), [Is].EqualTo("Trial"))
        Assert.That(RegistryAccessError, [Is].False)
    End Sub

    <Test>
    Public Sub TrialRunsForActiveDaysFromItsStoredDate()
        GlobalClass.UpdateRegistry()
        Assert.That(GlobalClass.EvaluationChecked("Ann", "ann@example.com", "555", "DE"), [Is].True)
        ' The trial date is stored as today's date in yyyy-MM-dd form.
        Assert.That(OpenRegistry().GetValue("tad"), [Is].EqualTo(Date.Today.ToString("yyyy-MM-dd")))
        ' The boundary is inclusive: a date exactly ActiveDays (30) days back still passes, while
        ' 31 days back fails with a single Expired message.
        OpenRegistry().SetValue("tad", Date.Today.AddDays(-ActiveDays).ToString("yyyy-MM-dd"))
        Assert.That(GlobalClass.EvaluationChecked("Ann", "ann@example.com", "555", "DE"), [Is].True)
        OpenRegistry().SetValue("tad", Date.Today.AddDays(-ActiveDays - 1).ToString("yyyy-MM-dd"))
        Assert.That(Answering(Sub() Assert.That(GlobalClass.EvaluationChecked("Ann", "ann@example.com", "555", "DE"), [Is].False)),
                    Has.Exactly(1).StartsWith(Expired))
    End Sub

    <Test>
    Public Sub RegistrationRefusedByTheServerLeavesTheTypeAsItWas()
        GlobalClass.UpdateRegistry()
        Dim type As Object = OpenRegistry().GetValue("Type")
        Dim addIn As New ThisAddIn(New Excel.Application())
        ' The form is filled in and Register clicked; the server refuses, so the form stays open
        ' until Answering closes it.
        Dim shown As List(Of String) = Answering(Sub() Press(addIn, "Register"),
                                                 Sub(form)
                                                     CType(form, frmRegistration).txtCode.Text = "ABCD-1234"
                                                     CType(form, frmRegistration).Register.PerformClick()
                                                 End Sub)
        Assert.That(shown, [Is].EqualTo({"Unable to Register the software, Please try later!"}))
        ' A refusal must neither rewrite the Type value nor set Licensed.
        Assert.That(OpenRegistry().GetValue("Type"), [Is].EqualTo(type))
        Assert.That(addIn.Licensed, [Is].False)
    End Sub

    <Test>
    Public Sub DeRegistrationRefusedShowsTheServersText()
        GlobalClass.UpdateRegistry()
        Assert.That(Answering(Sub() Assert.That(GlobalClass.De_RegisterME(), [Is].EqualTo(0))),
                    Has.Exactly(1).StartsWith("Unable to authenticate"))
    End Sub

    <Test>
    Public Sub ATamperedTypeValueIsNeitherRegisteredNorATrial()
        GlobalClass.UpdateRegistry()
        ' The value decrypts correctly but names other machine ids and another product, so
        ' validation must fail, flag RegistryAccessError and refuse a trial as expired.
        OpenRegistry().SetValue("Type", New EncrypticDecryptic().Encrypt(Registration & ":hd_id:1:pr_id:2:mc_id:3:pr_name:Other"))
        Assert.That(GlobalClass.RegistrationValidation(), [Is].False)
        Assert.That(RegistryAccessError, [Is].True)
        Assert.That(Answering(Sub() Assert.That(GlobalClass.EvaluationChecked("Ann", "ann@example.com", "555", "DE"), [Is].False)),
                    Has.Exactly(1).StartsWith(Expired))
    End Sub

    ''' <summary>Calls the callback that the add-in's ribbon XML names for the button with this label, as Excel does.</summary>
    Private Shared Sub Press(ByVal addIn As ThisAddIn, ByVal label As String)
        ' The first element with that label wins; the RibbonID passed in does not change the XML.
        Dim button As XElement = XDocument.Parse(addIn.GetCustomUI("Microsoft.Excel.Workbook")).Descendants().First(Function(e) e.@label = label)
        ' The single Nothing argument stands in for the IRibbonControl.
        CallByName(addIn, button.@onAction, CallType.Method, New Object() {Nothing})
    End Sub

    ''' <summary>
    ''' Runs action while a timer answers each dialog that it opens: a message box is closed and its text
    ''' kept; any other form is handed to answer, then closed. Returns the message boxes' texts.
    ''' </summary>
    Private Shared Function Answering(ByVal action As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim answered As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        ' The timer ticks on this thread's message loop, which a modal dialog keeps pumping, so it
        ' fires while action is blocked in ShowDialog.
        Using timer As New Timer() With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    ' OpenForms is copied first because closing a form changes it during the loop.
                    For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                        ' A form is answered once shown: frmBookManager's Load pumps messages before it fills the tree
                        If Not CBool(GetType(Form).GetField("shown_raised", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)) OrElse Not answered.Add(dialog) Then Continue For
                        If dialog.GetType().Name = "MessageBoxForm" Then
                            ' The message box's text is read from a private field of the WinForms
                            ' implementation in use.
                            shown.Add(CStr(dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)))
                            dialog.Close()
                        Else
                            ' Answered after this tick, so that the timer ticks for the message boxes that the answer opens
                            dialog.BeginInvoke(New MethodInvoker(
                                Sub()
                                    Try
                                        If answer IsNot Nothing Then answer(dialog)
                                    Catch ex As Exception
                                        ' An exception raised inside the message loop would not
                                        ' reach the test, so it is kept and rethrown once action
                                        ' returns.
                                        failure = ex
                                    End Try
                                    ' The dialog is closed even when answer fails, so that
                                    ' ShowDialog returns and action can finish.
                                    dialog.Close()
                                End Sub))
                        End If
                    Next
                End Sub
            ' The timer must start before action, because action blocks as soon as a dialog opens.
            timer.Start()
            action()
        End Using
        ' ExceptionDispatchInfo rethrows with the original stack trace, so the failing assertion
        ' stays visible.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return shown
    End Function
End Class
