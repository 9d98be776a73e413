''' <summary>
''' Holds shared program-wide state as public module fields (Boolean flags, speed values, a location
''' string and data arrays), which any code in the project can read or change without naming the
''' module.
''' </summary>
Module MdlVar
    Public is_1024 As Boolean
    Public highSpeed As Boolean
    Public dataErr As Boolean
    Public Esp As Boolean
    Public EspMsg As Boolean
    Public endPrg As Boolean
    ''' <summary>
    ''' Filled by getVvalue in both dialects. Valid indexes are 0 to 199.
    ''' </summary>
    Public hzV(199) As Single                '华中宏变量
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until assigned or resized with ReDim; check it
    ''' before indexing.
    ''' </summary>
    Public userArData() As Point
    Public speedStep As Short = 5
    Public ncType As Short
    Public m_Pause As Boolean
    Public hindTool As Boolean
    Public ElfLoc As String = "System32"
    Public Log As Boolean
    Public tmpLog As Boolean
    Public subprgSms As Boolean
    Public reset As Boolean
    Public resetMsg As Boolean
    Public scrawSpeed As Single = 4
    Public UW As Boolean

End Module
