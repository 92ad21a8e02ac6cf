''' <summary>
''' The alias #680 is shell32's export ordinal for IsUserAnAdmin.
''' </summary>
Public Module MdWin32API
    ''' <summary>
    ''' Returns TRUE, if the calling application runs with administrator rights
    ''' </summary>
    ''' <returns>TRUE for administrator rights, FALSE otherwise</returns>
    Public Declare Ansi Function IsUserAnAdmin Lib "shell32.dll" Alias "#680" () As Boolean

End Module
