''' <summary>
''' Password follows UserPassword, so it takes the value 2.
''' </summary>
Public Enum ModePassword
    ''' <summary>
    ''' Utilizzata passphrase esterna
    ''' </summary>
    UserPassword = 1
    ''' <summary>
    ''' Utilizzata password interna
    ''' </summary>
    Password
End Enum
