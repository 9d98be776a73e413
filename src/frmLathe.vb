''' <summary>
''' The dwell length of G04: how many passes of event pumping ClsRunPrg makes for a dwell block.
''' </summary>
Module frmLathe
    Public speedMark As Long = 200
End Module
