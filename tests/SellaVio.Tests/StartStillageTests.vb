''' <summary>
''' Drives the start screen that StartProgram shows first. A padded RFID is trimmed to "STL-77",
''' starts the stillage and makes the capture screen current. That screen shows the RFID and a
''' weight of "0.000 Kg". A blank RFID brings up a message box captioned "Start Stillage", starts no
''' stillage and keeps the start form current.
''' </summary>
Public Class StartStillageTests
    Inherits StationTest

    <Fact>
    Public Sub RfidAndStartOpenTheCaptureScreen()
        StartProgram()
        Dim frmStart As frmStartStillage = Assert.IsType(Of frmStartStillage)(CurrentForm)

        frmStart.txtStillageRfid.Text = " STL-77 "
        frmStart.butStartStillage.PerformClick()

        Assert.Equal("STL-77", DataStore.StillageRfid)
        Dim frmCapture As frmCaptureContainer = Assert.IsType(Of frmCaptureContainer)(CurrentForm)
        Assert.Equal("STL-77", frmCapture.lblStillageRfid.Text)
        Assert.Equal("0.000 Kg", frmCapture.lblWeight.Text)
    End Sub

    <Fact>
    Public Sub EmptyRfidIsRefused()
        StartProgram()
        Dim frmStart As frmStartStillage = Assert.IsType(Of frmStartStillage)(CurrentForm)

        frmStart.txtStillageRfid.Text = "   "
        Dim strCaption As String = CloseMessageBox(Sub() frmStart.butStartStillage.PerformClick())

        Assert.Equal("Start Stillage", strCaption)
        Assert.False(DataStore.HasActiveStillage)
        Assert.Same(frmStart, CurrentForm)
    End Sub

End Class
