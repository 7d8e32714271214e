''' <summary>
''' Implicit values: AllFilesSeparate is 0 and the default, AllFilesInOne is 1.
''' </summary>
Public Enum ZipFileMode
    AllFilesSeparate
    AllFilesInOne
End Enum
