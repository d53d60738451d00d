''' <summary>
''' Tests the global DataStore's stillage lifecycle and that its state outlives any one clsDataStore
''' instance. StartStillage makes a stillage active under its RFID. Each AddContainer returns a
''' container ID and stores the weight, type, condition, markings flag, current Windows identity
''' name and a timestamp. CompleteStillage ends the active stillage and lists it as completed with
''' uploads pending. A fresh clsDataStore still sees that stillage and both of its containers, and
''' RemoveStillage clears it for later instances too. Container IDs keep rising after a removal and
''' a reload, and completing with no active stillage throws InvalidOperationException.
''' </summary>
Public Class DataStoreTests
    Inherits StationTest

    <Fact>
    Public Sub StillageRunsFromStartToRemoval()
        DataStore.StartStillage("RFID-1")
        Assert.True(DataStore.HasActiveStillage)
        Assert.Equal("RFID-1", DataStore.StillageRfid)

        Dim intFirst As Integer = DataStore.AddContainer(12.5D, "Coffin Box", True, "Damaged")
        DataStore.AddContainer(3.25D, "Other", False, "Original State")
        DataStore.CompleteStillage()

        Assert.False(DataStore.HasActiveStillage)
        Dim intStillageID As Integer = Assert.Single(DataStore.GetCompletedStillages())
        Assert.True(DataStore.AreUploadsPending())
        Assert.Equal("RFID-1", DataStore.GetStillageRfid(intStillageID))

        Dim drFirst As DataRow = DataStore.GetContainersForExport(intStillageID).Rows(0)
        Assert.Equal(intFirst, drFirst("ContainerID"))
        Assert.Equal(12.5D, drFirst("Weight"))
        Assert.Equal("Coffin Box", drFirst("ContainerType"))
        Assert.Equal("Damaged", drFirst("Condition"))
        Assert.True(CBool(drFirst("HasMarkings")))
        Assert.Equal(Security.Principal.WindowsIdentity.GetCurrent.Name, drFirst("Username"))
        Assert.InRange(CDate(drFirst("Timestamp")), Date.Now.AddMinutes(-1), Date.Now)

        Dim dsReloaded As New clsDataStore
        Assert.Equal({intStillageID}, dsReloaded.GetCompletedStillages())
        Assert.Equal(2, dsReloaded.GetContainersForExport(intStillageID).Rows.Count)

        dsReloaded.RemoveStillage(intStillageID)
        Assert.Empty(dsReloaded.GetCompletedStillages())
        Assert.False(dsReloaded.AreUploadsPending())
        Assert.Empty(New clsDataStore().GetCompletedStillages())
    End Sub

    <Fact>
    Public Sub ContainerIdsAreNeverReused()
        DataStore.StartStillage("RFID-2")
        Dim intFirst As Integer = DataStore.AddContainer(1D, "Other", False, "Original State")
        DataStore.RemoveContainer(intFirst)

        Dim dsReloaded As New clsDataStore
        Dim intSecond As Integer = dsReloaded.AddContainer(2D, "Other", False, "Original State")

        Assert.True(intSecond > intFirst)
    End Sub

    <Fact>
    Public Sub CompleteWithoutActiveStillageThrows()
        Assert.Throws(Of InvalidOperationException)(Sub() DataStore.CompleteStillage())
    End Sub

End Class
