''' <summary>
''' Explicit values 0 to 3; XML_PDF's 3 equals SoloXML plus SoloPDF.
''' </summary>
Public Enum InoltroAllegati
    NoAllegati = 0
    SoloXML = 1
    SoloPDF = 2
    XML_PDF = 3
End Enum
