' Shows USB_Settings as a calling program would: Example.exe ID TIMEOUT DELIMITER
Module Example

    <STAThread()>
    Sub Main(ByVal args() As String)
        Dim settings As New TEST_USB.USB_Settings()
        settings.ID = args(0)
        settings.TimeOut = args(1)
        settings.Delimiter = args(2)
        settings.ShowDialog()
        Console.WriteLine("State={0} ID={1} TimeOut={2} Delimiter={3}", settings.State, settings.ID, settings.TimeOut, settings.Delimiter)
    End Sub

End Module
