''' <summary>
''' Binds this program to the native VXI-11.dll. Each Declare maps a VB name onto an exported entry
''' point. The decorated Alias ends in @ followed by the byte count of the arguments, so any change
''' to a parameter list must keep that count in step. create_link hands back an Integer link through
''' its ByRef argument, and the device, set, query and find calls from device_write to findListeners
''' all take that link by value. The constants at the end give names to IEEE 488 command bytes and
''' to numbered timeout codes.
''' </summary>
Module Module1

    Declare Function initConfig Lib "VXI-11.dll" Alias "_initConfig@4" (ByVal ip As Char) As Short

    Declare Function interface_name Lib "VXI-11.dll" Alias "_interface_name@8" (ByVal action As Integer, ByVal name As String) As Short

    ''' <summary>
    ''' A ByRef Integer passes the address of the caller's variable, so the DLL can write a value
    ''' back into it. The same form recurs in the action/value pairs that follow.
    ''' </summary>
    Declare Function comm_timeout Lib "VXI-11.dll" Alias "_comm_timeout@8" (ByVal action As Integer, ByRef timeout As Integer) As Short

    Declare Function hostname Lib "VXI-11.dll" Alias "_hostname@8" (ByVal action As Integer, ByVal name As String) As Short

    Declare Function static_ip_mode Lib "VXI-11.dll" Alias "_static_ip_mode@8" (ByVal action As Integer, ByRef mode As Integer) As Short

    Declare Function ip_number Lib "VXI-11.dll" Alias "_ip_number@8" (ByVal action As Integer, ByRef ip As Char) As Short

    Declare Function netmask Lib "VXI-11.dll" Alias "_netmask@8" (ByVal action As Integer, ByRef mask As Char) As Short

    Declare Function gateway Lib "VXI-11.dll" Alias "_gateway@8" (ByVal action As Integer, ByRef ip As Char) As Short

    Declare Function keepalive Lib "VXI-11.dll" Alias "_keepalive@8" (ByVal action As Integer, ByRef time As Integer) As Short

    Declare Function activate8055 Lib "VXI-11.dll" Alias "_activate8055@8" (ByVal action As Integer, ByRef time As Integer) As Short

    Declare Function addresses8055 Lib "VXI-11.dll" Alias "_addresses8055@8" (ByVal action As Integer, ByRef addrs As Short) As Short

    Declare Function reload_config Lib "VXI-11.dll" Alias "_reload_config@0" () As Short

    Declare Function commit_config Lib "VXI-11.dll" Alias "_commit_config@0" () As Short

    Declare Function reboot Lib "VXI-11.dll" Alias "_reboot@0" () As Short

    Declare Function fw_revision Lib "VXI-11.dll" Alias "_fw_revision@8" (ByVal action As Integer, ByVal revision As String) As Short

    Declare Function reload_factory Lib "VXI-11.dll" Alias "_reload_factory@0" () As Short

    Declare Function mac_address Lib "VXI-11.dll" Alias "_mac_address@8" (ByVal action As Integer, ByVal mac As String) As Short

    Declare Function flash_file Lib "VXI-11.dll" Alias "_flash_file@8" (ByVal image As Integer, ByVal filename As String) As Short

    ''' <summary>
    ''' The VB name flash_websvc differs from the export _flash_webservice@4; only the Alias string
    ''' decides which entry point is bound.
    ''' </summary>
    Declare Function flash_websvc Lib "VXI-11.dll" Alias "_flash_webservice@4" (ByVal filename As String) As Short

    Declare Function gpib_address Lib "VXI-11.dll" Alias "_gpib_address@8" (ByVal action As Integer, ByRef addr As Integer) As Short

    Declare Function system_controller Lib "VXI-11.dll" Alias "_system_controller@8" (ByVal action As Integer, ByRef mode As Integer) As Short

    Declare Function auto_eos_mode Lib "VXI-11.dll" Alias "_auto_eos_mode@8" (ByVal action As Integer, ByRef mode As Integer) As Short

    Declare Function eos_active_mode Lib "VXI-11.dll" Alias "_eos_active_mode@8" (ByVal action As Integer, ByRef mode As Integer) As Short

    Declare Function eos_char Lib "VXI-11.dll" Alias "_eos_char@8" (ByVal action As Integer, ByRef eoschar As Integer) As Short

    Declare Function idnReply Lib "VXI-11.dll" Alias "_idnReply@4" (ByVal reply As String) As Short

    Declare Function serial_number Lib "VXI-11.dll" Alias "_serial_number@8" (ByVal action As Integer, ByVal snumb As String) As Short

    Declare Function ren_mode Lib "VXI-11.dll" Alias "_ren_mode@8" (ByVal action As Integer, ByRef addr As Integer) As Short

    Declare Function agilent_mode Lib "VXI-11.dll" Alias "_agilent_mode@8" (ByVal action As Integer, ByRef addr As Integer) As Short

    Declare Function create_link Lib "VXI-11.dll" Alias "_create_link@20" (ByVal server As String, ByVal pad As Integer, ByVal sad As Integer, ByVal lck As Integer, ByRef link As Integer) As Short

    Declare Function destroy_link Lib "VXI-11.dll" Alias "_destroy_link@4" (ByVal link As Integer) As Short

    ''' <summary>
    ''' Without a CharSet modifier a Declare marshals strings as null-terminated ANSI, and this call
    ''' has no length argument, so a character code 0 inside data ends what the DLL sees.
    ''' </summary>
    Declare Function device_write Lib "VXI-11.dll" Alias "_device_write@12" (ByVal link As Integer, ByVal flags As Integer, ByVal data As String) As Short

    ''' <summary>
    ''' data is a caller-supplied String buffer, and length is ByRef so the DLL can report a count
    ''' back. term travels as a single Byte, so a code like LineFeed's 10 fits but nothing above 255
    ''' does.
    ''' </summary>
    Declare Function device_read Lib "VXI-11.dll" Alias "_device_read@20" (ByVal link As Integer, ByVal flags As Integer, ByVal data As String, ByRef length As Integer, ByVal term As Byte) As Short

    Declare Function device_local Lib "VXI-11.dll" Alias "_device_local@4" (ByVal link As Integer) As Short

    Declare Function device_remote Lib "VXI-11.dll" Alias "_device_remote@4" (ByVal link As Integer) As Short

    Declare Function device_clear Lib "VXI-11.dll" Alias "_device_clear@4" (ByVal link As Integer) As Short

    Declare Function device_trigger Lib "VXI-11.dll" Alias "_device_trigger@4" (ByVal link As Integer) As Short

    Declare Function device_readstb Lib "VXI-11.dll" Alias "_device_readstb@8" (ByVal link As Integer, ByRef res As Short) As Short

    Declare Function device_lock Lib "VXI-11.dll" Alias "_device_lock@12" (ByVal link As Integer, ByVal flags As Integer, ByVal locktmo As Integer) As Short

    Declare Function device_unlock Lib "VXI-11.dll" Alias "_device_unlock@4" (ByVal link As Integer) As Short

    Declare Function setATN Lib "VXI-11.dll" Alias "_setATN@8" (ByVal link As Integer, ByVal mode As Integer) As Short

    Declare Function setREN Lib "VXI-11.dll" Alias "_setREN@8" (ByVal link As Integer, ByVal mode As Integer) As Short

    ''' <summary>
    ''' The answer comes back in result through its ByRef pointer, so the caller must pass a
    ''' variable, not a constant.
    ''' </summary>
    Declare Function queryBusStatus Lib "VXI-11.dll" Alias "_queryBusStatus@12" (ByVal link As Integer, ByVal typ As Integer, ByRef result As Integer) As Short

    Declare Function sendCmd Lib "VXI-11.dll" Alias "_sendCmd@8" (ByVal link As Integer, ByVal command As String) As Short

    ''' <summary>
    ''' The argument order differs from create_link: the ByRef present flag comes before pad and
    ''' sad, so argument lists must not be copied between the two.
    ''' </summary>
    Declare Function devPresent Lib "VXI-11.dll" Alias "_devPresent@16" (ByVal link As Integer, ByRef present As Integer, ByVal pad As Integer, ByVal sad As Integer) As Short

    Declare Function busAddress Lib "VXI-11.dll" Alias "_busAddress@8" (ByVal link As Integer, ByRef address As Integer) As Short

    Declare Function findListeners Lib "VXI-11.dll" Alias "_findListeners@16" (ByVal link As Integer, ByRef addrs As Short, ByRef results As Short, ByVal limit As Integer) As Short

    ''' <summary>
    ''' Unlike the Short-returning calls above, this and the Function declarations after it return a
    ''' 32-bit Integer, so their results need an Integer to hold them.
    ''' </summary>
    Declare Function findVXIserver Lib "VXI-11.dll" Alias "_findVXIserver@8" (ByVal entry As Integer, ByVal name As String) As Integer

    ''' <summary>
    ''' Declared as a Sub, so no status reaches VB from this call.
    ''' </summary>
    Declare Sub disconnectEth488 Lib "VXI-11.dll" Alias "_disconnectEth488@0" ()

    Declare Function initEth488 Lib "VXI-11.dll" Alias "_initEth488@4" (ByVal name As String) As Integer

    Declare Function auto_find Lib "VXI-11.dll" Alias "_auto_find@8" (ByVal action As Integer, ByRef mode As Integer) As Integer

    Declare Function ping_enable Lib "VXI-11.dll" Alias "_ping_enable@8" (ByVal action As Integer, ByRef mode As Integer) As Integer

    ''' <summary>
    ''' printer1_ip exchanges its address through a ByRef Byte, while printer2_ip takes a ByVal
    ''' String, so the two printers' addresses are not passed in the same form.
    ''' </summary>
    Declare Function printer1_ip Lib "VXI-11.dll" Alias "_printer1_ip@8" (ByVal action As Integer, ByRef ip As Byte) As Integer

    Declare Function printer1_ip_port Lib "VXI-11.dll" Alias "_printer1_ip_port@8" (ByVal action As Integer, ByRef port As Integer) As Integer

    Declare Function printer1_form_feed Lib "VXI-11.dll" Alias "_printer1_form_feed@8" (ByVal action As Integer, ByRef mode As Integer) As Integer

    Declare Function printer1_ff_delay Lib "VXI-11.dll" Alias "_printer1_ff_delay@8" (ByVal action As Integer, ByRef delay As Integer) As Integer

    Declare Function printer1_plot_mode Lib "VXI-11.dll" Alias "_printer1_plot_mode@8" (ByVal action As Integer, ByRef mode As Integer) As Integer

    Declare Function printer1_idle Lib "VXI-11.dll" Alias "_printer1_idle@8" (ByVal action As Integer, ByRef mode As Integer) As Integer

    Declare Function printer1_snmp Lib "VXI-11.dll" Alias "_printer1_snmp@8" (ByVal action As Integer, ByRef mode As Integer) As Integer

    Declare Function printer1_snmp_port Lib "VXI-11.dll" Alias "_printer1_snmp_port@8" (ByVal action As Integer, ByRef port As Integer) As Integer

    Declare Function printer2_enable Lib "VXI-11.dll" Alias "_printer2_enable@8" (ByVal action As Integer, ByRef mode As Integer) As Integer

    Declare Function printer2_ip Lib "VXI-11.dll" Alias "_printer2_ip@8" (ByVal action As Integer, ByVal ip As String) As Integer

    Declare Function printer2_ip_port Lib "VXI-11.dll" Alias "_printer2_ip_port@8" (ByVal action As Integer, ByRef port As Integer) As Integer

    Declare Function printer2_include Lib "VXI-11.dll" Alias "_printer2_include@8" (ByVal action As Integer, ByRef mode As Integer) As Integer


    ''' <summary>
    ''' Values are the IEEE 488 interface message codes named by each constant, written in decimal;
    ''' for example Unlisten 63 is hex 3F and Untalk 95 is hex 5F.
    ''' </summary>
    Public Const GoToLocal As Short = 1
    Public Const SelectedDeviceClear As Short = 4
    Public Const ParallelPollConfigure As Short = 5
    Public Const GETT As Short = 8
    Public Const TakeControl As Short = 9
    Public Const LocalLockout As Short = 17
    Public Const DeviceClearCommand As Short = 20
    Public Const ParallelPollUnconfigure As Short = 21
    Public Const SerialPollEnable As Short = 24
    Public Const SerialPollDisable As Short = 25
    Public Const Unlisten As Short = 63
    Public Const Untalk As Short = 95
    Public Const ParallelPollEnable As Short = 96
    Public Const ParallelPollDisable As Short = 112

    ''' <summary>
    ''' Timeout codes are ordinal selectors, not durations: Timeout1s is 11 and Timeout10s is 13, so
    ''' comparing or adding them as times gives meaningless results.
    ''' </summary>
    Public Const TNONE As Short = 0
    Public Const Timeout10us As Short = 1
    Public Const Timeout30us As Short = 2
    Public Const Timeout100us As Short = 3
    Public Const Timeout300us As Short = 4
    Public Const Timeout1ms As Short = 5
    Public Const Timeout3ms As Short = 6
    Public Const Timeout10ms As Short = 7
    Public Const Timeout30ms As Short = 8
    Public Const Timeout100ms As Short = 9
    Public Const Timeout300ms As Short = 10
    Public Const Timeout1s As Short = 11
    Public Const Timeout10s As Short = 13
    Public Const Timeout30s As Short = 14
    Public Const Timeout100s As Short = 15
    Public Const Timeout300s As Short = 16
    Public Const Timeout1000s As Short = 17
    ''' <summary>
    ''' Character code 10, the ASCII line feed. It has the same number as Timeout300ms, and only the
    ''' name tells the two apart.
    ''' </summary>
    Public Const LineFeed As Short = 10

End Module
