Module Module3
    ' I board firmware
    Public Const IDSTRING As String = "Contoso Instruments, 4872, ,Rev 00.03 ver 20-02-27"

    Public Const MODEL As String = "4872"

    ' version  for new firmware upate verification
    Public Const NewRelDate As String = "200227"

    Public Const NewRelFile As String = "M4872Rel03.bin"

    ''' <summary>
    ''' Keep in step with IDSTRING: NewRevNum repeats its Rev field and NewFirmRevNum is that
    ''' field's last two digits.
    ''' </summary>
    Public Const NewRevNum As String = "00.03"

    Public Const NewFirmRevNum As String = "03"

    'For the Default I board IP address 
    Public Const DefaultIP As String = "169.254.48.72"

    'For the Boot files name
    Public Const BootFile As String = "M8013ABoot.bin"

End Module
