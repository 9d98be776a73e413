''' <summary>
''' Set by frmTLocatePD once a gang-tool layout has been previewed.
''' </summary>
Module Form2
    Public toolExist As Boolean
End Module
