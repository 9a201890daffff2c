''' <summary>
''' Tests the USB_Settings dialog by showing it modally, as a caller would, with ID "7", timeout 30
''' and delimiter "CR", then driving its controls once it is shown. A 100 ms timer closes the first
''' other open form it finds and keeps it in the shared message field, so a message box cannot hold
''' up a test. Each drive action must close the dialog itself, or ShowDialog never returns.
''' </summary>
Public Class USB_SettingsTests

    ''' <summary>
    ''' Stays Nothing unless another form opened while the dialog was up, which the OK test relies
    ''' on.
    ''' </summary>
    Private message As Form

    ' Shows the dialog as a caller does; drive runs once it is on screen and must close it.
    ' A message box that opens meanwhile is kept in message and dismissed.
    Private Function ShowDialog(ByVal drive As Action(Of USB_Settings)) As USB_Settings
        Dim dialog As New USB_Settings()
        dialog.ID = "7"
        dialog.TimeOut = 30
        dialog.Delimiter = "CR"
        Using dismiss As New Timer With {.Interval = 100}
            AddHandler dismiss.Tick, Sub()
                                         Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot dialog)
                                         If box IsNot Nothing Then message = box : box.Close()
                                     End Sub
            AddHandler dialog.Shown, Sub()
                                         dismiss.Start()
                                         ' Runs from Shown, so the dialog is visible and its
                                         ' controls exist when driven.
                                         drive(dialog)
                                     End Sub
            dialog.ShowDialog()
        End Using
        Return dialog
    End Function

    <Fact>
    Public Sub OpeningShowsTheCallersValues()
        Dim id As String = Nothing, timeOut As String = Nothing, delimiter As String = Nothing
        ShowDialog(Sub(d)
                       id = d.IDText.Text
                       timeOut = d.TimOutText.Text
                       delimiter = d.DlmList.Text
                       d.USBNGButton.PerformClick()
                   End Sub)
        Assert.Equal("7", id)
        Assert.Equal("30", timeOut)
        Assert.Equal("CR", delimiter)
    End Sub

    <Fact>
    Public Sub OkAfterAValidTimeOutGivesStateAndTheNewTimeOut()
        Dim dialog = ShowDialog(Sub(d)
                                    ' Focus moves into the box and then to OK, so the new text
                                    ' leaves the box the way a user's edit would before the click.
                                    d.TimOutText.Focus()
                                    d.TimOutText.Text = "600"
                                    d.USBOKButton.Focus()
                                    d.USBOKButton.PerformClick()
                                End Sub)
        Assert.Null(message)
        Assert.True(dialog.State)
        Assert.Equal(600, dialog.TimeOut)
        Assert.False(dialog.Visible)
    End Sub

    <Fact>
    Public Sub CancelLeavesStateFalse()
        Dim dialog = ShowDialog(Sub(d) d.USBNGButton.PerformClick())
        Assert.False(dialog.State)
        Assert.False(dialog.Visible)
    End Sub

    <Fact>
    Public Sub AnInvalidTimeOutShowsTheMessageAndKeepsTimeOut()
        Dim valid As Boolean = True
        Dim dialog = ShowDialog(Sub(d)
                                    d.TimOutText.Focus()
                                    d.TimOutText.Text = "601"
                                    ' ValidateChildren returns False when any child's validation
                                    ' fails; 601 should fail here, while 600 passes in the OK
                                    ' test.
                                    valid = d.ValidateChildren()
                                    d.USBNGButton.PerformClick()
                                End Sub)
        Assert.Equal("TESTUSB", message.Text)
        Assert.False(valid)
        ' Still the 30 set in ShowDialog, because the dialog closes through Cancel.
        Assert.Equal(30, dialog.TimeOut)
    End Sub

End Class
