''' <summary>
''' The add-in's licence values, shared by GlobalClass and the forms.
''' </summary>
Friend Module GlobalVariables
    'Registry keys under HKEY_CURRENT_USER\Software: the vendor's, then the product's
    Friend super_category As String = "PowerExcel"
    Friend ProductRegistryKey As String = "PowerExcel AddIn"

    Friend Product_Name As String = "PowerExcel"
    Friend Product_Code As String = "PEX-01"
    Friend Product_Version As String = "1.0"

    'Days that the trial runs from its activation date
    Friend ActiveDays As Integer = 30
    Friend Trial_Act_Date As Date
    Friend Regis_Act_Date As Date

    Friend RegistryAccessError As Boolean
    Friend ActivationCode As String = ""
    Friend Check_Counter As Integer
    Friend EvaluateON As Boolean
    Friend EntryStatus As EntryType

    'Ids of this machine, read by GlobalClass.UpdateRegistry
    Friend Processor_ID As String = ""
    Friend MAC_ID As String = ""
    Friend HardDrive_ID As String = ""
    Friend System_ID As String = ""
    Friend tempValue As String = ""

    'Prefix of a registered Type value, and that value encrypted for this machine
    Friend Registration As String = "Registered"
    Friend EncryptedREG As String = ""

    'Markers in the licence server's answers: "1...#activation_date#yyyy-MM-dd#valid_days#N"
    Friend ret_activation_date_str As String = "#activation_date#"
    Friend ret_valid_days_str As String = "#valid_days#"

    'The vendor's help and purchase pages, beside its licence server
    Friend ReadOnly Property Help As String
        Get
            Return MySettings.Default.LicenceServer & "help"
        End Get
    End Property

    Friend ReadOnly Property Buy As String
        Get
            Return MySettings.Default.LicenceServer & "buy"
        End Get
    End Property

    Friend Enum Registration_Type
        Trial
        Expired
    End Enum

    'Left at 0 while the product's key was there before this start
    Friend Enum EntryType
        Mew = 1
    End Enum
End Module
