''' <summary>
''' The add-in that Excel loads: it keeps Excel's Application, checks the licence at startup and gives
''' Excel its ribbon, whose buttons call the callbacks below.
''' </summary>
Public Class ThisAddIn
    Implements IRibbonExtensibility

    ''' <summary>
    ''' Set once by the constructor, so it is always the Application that the host loaded the add-in
    ''' into.
    ''' </summary>
    Friend ReadOnly Application As Excel.Application
    ''' <summary>True while the add-in is registered or its trial runs: only then do its commands work.</summary>
    Friend Licensed As Boolean

    ''' <summary>
    ''' Publishes the instance in Globals.ThisAddIn before any form opens, because frmRegistration's
    ''' buttons set Licensed through it; a later instance replaces the earlier one there.
    ''' </summary>
    Public Sub New(ByVal application As Excel.Application)
        Me.Application = application
        Globals.ThisAddIn = Me
    End Sub

    ''' <summary>
    ''' UpdateRegistry runs before RegistrationValidation, and the registration form is shown
    ''' modally only when validation fails; its buttons may set Licensed while the dialog runs, so
    ''' Licensed holds the user's outcome once ShowDialog returns.
    ''' </summary>
    Public Sub ThisAddIn_Startup()
        GlobalClass.UpdateRegistry()
        Licensed = GlobalClass.RegistrationValidation()
        If Not Licensed Then
            Dim frm As New frmRegistration()
            frm.ShowDialog()
            ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is
            ' disposed here.
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' RibbonID is ignored, so every ribbon gets the same XML; each onAction names a public Sub
    ''' below that the caller invokes by name, so renaming either side breaks that button.
    ''' </summary>
    Public Function GetCustomUI(ByVal RibbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        Return <customUI xmlns="http://schemas.microsoft.com/office/2009/07/customui">
                   <ribbon>
                       <tabs>
                           <tab id="PowerExcel" label="PowerExcel">
                               <group id="Workbooks" label="Workbooks">
                                   <button id="Navigator" label="Workbooks Navigator" onAction="OnNavigator"/>
                               </group>
                               <group id="Licence" label="Licence">
                                   <button id="Register" label="Register" onAction="OnRegister"/>
                                   <button id="DeRegister" label="De-Register" onAction="OnDeRegister"/>
                                   <button id="Help" label="Help" onAction="OnHelp"/>
                                   <button id="Buy" label="Buy" onAction="OnBuy"/>
                               </group>
                           </tab>
                       </tabs>
                   </ribbon>
               </customUI>.ToString()
    End Function

    Public Sub OnNavigator(ByVal control As IRibbonControl)
        ' An unlicensed press opens the registration form in place of the navigator.
        If Not Licensed Then
            GlobalClass.ShowRegistrationForm(New frmRegistration())
            Return
        End If
        Dim frm As New frmBookManager()
        frm.Label1.Text = "Select a sheet to activate it, or a workbook to bring it to the front."
        frm.btnBookCommand.Text = "Close"
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Public Sub OnRegister(ByVal control As IRibbonControl)
        GlobalClass.ShowRegistrationForm(New frmRegistration())
    End Sub

    Public Sub OnDeRegister(ByVal control As IRibbonControl)
        ' Only a result of 1 clears Licensed; any other result, such as 0 on a refusal, leaves it
        ' as it was.
        If GlobalClass.De_RegisterME() = 1 Then Licensed = False
    End Sub

    Public Sub OnHelp(ByVal control As IRibbonControl)
        GlobalClass.Help()
    End Sub

    Public Sub OnBuy(ByVal control As IRibbonControl)
        GlobalClass.Buy()
    End Sub
End Class

''' <summary>The loaded add-in, as its forms reach it.</summary>
Friend NotInheritable Class Globals
    ''' <summary>
    ''' Nothing until the first ThisAddIn is constructed.
    ''' </summary>
    Friend Shared ThisAddIn As ThisAddIn
End Class
