''' <summary>
''' Numbered from 1, so a default-initialised value 0 matches no member.
''' </summary>
Public Enum InoltroEmail
    AltroProgramma = 1
    FatEl = 2
End Enum
