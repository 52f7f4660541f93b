''' <summary>
''' State shared by every form: the open timer file, the program data folder, the license read from
''' the registry at start, and the keys for the unlock code and the registry values.
''' </summary>
Public Module GlobalVariables
    Public currentTimerFile As String = ""
    Public appProgramDataFolder As String = ""
    Public LicenseType As String = ""
    Public InstallDate As String = ""
    Public TrialExpires As String = ""
    Public RegistrationExpires As String = ""
    Public Const encryptionKey As String = "QBTimer unlock code key"
    Public Const encryptionKeyRegistry As String = "QBTimer registry key"
End Module
