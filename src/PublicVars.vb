''' <summary>
''' The state that MainWindow, SpectrumWindow and the settings window share.
''' </summary>
Module PublicVars
    ''' <summary>The spectrum bins above DC of the 32768-point FFT.</summary>
    Public Const adatszam32k As Integer = 16384

    Public samplingRateHz As Double
    ''' <summary>Full-scale volts.</summary>
    Public maxfesz As Double

    ''' <summary>
    ''' The sample codes, 0 to 255. The drawing reads up to ScrollbarHor.Maximum + PSW / SX + 1,
    ''' that is 30000 + 1640 * 30 + 1.
    ''' </summary>
    Public scdata(30000 + 1640 * 30 + 1) As Integer
    ''' <summary>The same record as the FFT's input, its 32768 points.</summary>
    Public scdata_double(32767) As Double

    ''' <summary>32K or 4K record.</summary>
    Public RB1 As Boolean = True
    Public RB2 As Boolean
    ''' <summary>Free-running or triggered capture.</summary>
    Public RB3 As Boolean = True
    Public RB4 As Boolean
    ''' <summary>Trigger edge byte 1 or 2.</summary>
    Public RB5 As Boolean = True
    Public RB6 As Boolean
    ''' <summary>The trigger level byte.</summary>
    Public Slider3Value As Integer

    Public KU As Boolean

    ''' <summary>The default port name.</summary>
    Public reg As String = "COM1"
    Public reg1, reg2, reg3 As String
    ''' <summary>The port name shown in the main window.</summary>
    Public V As String = GetSetting("selviRioMini", "Startup", "ComboBox4text", reg)

    Public Window3_close As Boolean
End Module
