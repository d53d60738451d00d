Imports System.IO
Imports System.Security.Principal

''' <summary>
''' The local store of stillages and their containers: a DataSet written with its schema to an XML
''' file beside the settings after every change, and read back when the store is created, so a
''' restart resumes where it stopped. At most one stillage is active (started and not completed).
''' </summary>
Public Class clsDataStore

    Private Const STORE_FILE_NAME As String = "datastore.xml"

    Private m_dsStore As New DataSet("DataStore")
    Private m_dtStillages As DataTable
    Private m_dtContainers As DataTable
    ''' <summary>
    ''' One row holding the next IDs. Kept in the file, so an ID is never given out twice, not even
    ''' after its row was removed and the program restarted.
    ''' </summary>
    Private m_drSequence As DataRow

    Public Sub New()
        m_dtStillages = m_dsStore.Tables.Add("Stillage")
        m_dtStillages.Columns.Add("StillageID", GetType(Integer))
        m_dtStillages.Columns.Add("Rfid", GetType(String))
        m_dtStillages.Columns.Add("Completed", GetType(Boolean))
        m_dtStillages.PrimaryKey = {m_dtStillages.Columns("StillageID")}

        m_dtContainers = m_dsStore.Tables.Add("Container")
        m_dtContainers.Columns.Add("ContainerID", GetType(Integer))
        m_dtContainers.Columns.Add("StillageID", GetType(Integer))
        m_dtContainers.Columns.Add("Weight", GetType(Decimal))
        m_dtContainers.Columns.Add("Username", GetType(String))
        m_dtContainers.Columns.Add("Timestamp", GetType(Date))
        m_dtContainers.Columns.Add("ContainerType", GetType(String))
        m_dtContainers.Columns.Add("Condition", GetType(String))
        m_dtContainers.Columns.Add("HasMarkings", GetType(Boolean))
        m_dtContainers.PrimaryKey = {m_dtContainers.Columns("ContainerID")}

        Dim dtSequence As DataTable = m_dsStore.Tables.Add("Sequence")
        dtSequence.Columns.Add("NextStillageID", GetType(Integer))
        dtSequence.Columns.Add("NextContainerID", GetType(Integer))

        If File.Exists(StoreFile) Then
            m_dsStore.ReadXml(StoreFile, XmlReadMode.IgnoreSchema)
        End If
        If dtSequence.Rows.Count = 0 Then
            dtSequence.Rows.Add(1, 1)
        End If
        m_drSequence = dtSequence.Rows(0)
    End Sub

    Public ReadOnly Property HasActiveStillage As Boolean
        Get
            SyncLock m_dsStore
                Return GetActiveStillage() IsNot Nothing
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The active stillage's RFID, or Nothing when no stillage is active.
    ''' </summary>
    Public ReadOnly Property StillageRfid As String
        Get
            SyncLock m_dsStore
                Dim drStillage As DataRow = GetActiveStillage()
                If drStillage Is Nothing Then Return Nothing
                Return CStr(drStillage("Rfid"))
            End SyncLock
        End Get
    End Property

    Public Sub StartStillage(ByVal strRfid As String)
        SyncLock m_dsStore
            m_dtStillages.Rows.Add(NextID("NextStillageID"), strRfid, False)
            Save()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Throws when no stillage is active.
    ''' </summary>
    Public Sub CompleteStillage()
        SyncLock m_dsStore
            Dim drStillage As DataRow = GetActiveStillage()
            If drStillage Is Nothing Then Throw New InvalidOperationException("No stillage is active.")
            drStillage("Completed") = True
            Save()
        End SyncLock
    End Sub

    Public Function GetCompletedStillages() As List(Of Integer)
        SyncLock m_dsStore
            Return m_dtStillages.Select("Completed = True", "StillageID").Select(Function(drStillage) CInt(drStillage("StillageID"))).ToList
        End SyncLock
    End Function

    ''' <summary>
    ''' True while a completed stillage still holds containers.
    ''' </summary>
    Public Function AreUploadsPending() As Boolean
        SyncLock m_dsStore
            For Each intStillageID As Integer In GetCompletedStillages()
                If m_dtContainers.Select("StillageID = " & intStillageID).Length > 0 Then Return True
            Next
            Return False
        End SyncLock
    End Function

    ''' <summary>
    ''' Removes the stillage and any containers it still holds.
    ''' </summary>
    Public Sub RemoveStillage(ByVal intStillageID As Integer)
        SyncLock m_dsStore
            For Each drContainer As DataRow In m_dtContainers.Select("StillageID = " & intStillageID)
                m_dtContainers.Rows.Remove(drContainer)
            Next
            Dim drStillage As DataRow = m_dtStillages.Rows.Find(intStillageID)
            If drStillage IsNot Nothing Then m_dtStillages.Rows.Remove(drStillage)
            Save()
        End SyncLock
    End Sub

    Public Function GetStillageRfid(ByVal intStillageID As Integer) As String
        SyncLock m_dsStore
            Return CStr(m_dtStillages.Rows.Find(intStillageID)("Rfid"))
        End SyncLock
    End Function

    ''' <summary>
    ''' Adds a container to the active stillage, by the current user at the current time, and
    ''' returns its new ID. Throws when no stillage is active.
    ''' </summary>
    Public Function AddContainer(ByVal decWeight As Decimal, ByVal strContainerType As String, ByVal blnHasMarkings As Boolean, ByVal strCondition As String) As Integer
        SyncLock m_dsStore
            Dim drStillage As DataRow = GetActiveStillage()
            If drStillage Is Nothing Then Throw New InvalidOperationException("No stillage is active.")
            Dim intContainerID As Integer = NextID("NextContainerID")
            m_dtContainers.Rows.Add(intContainerID, drStillage("StillageID"), decWeight, WindowsIdentity.GetCurrent.Name, Date.Now, strContainerType, strCondition, blnHasMarkings)
            Save()
            Return intContainerID
        End SyncLock
    End Function

    Public Sub RemoveContainer(ByVal intContainerID As Integer)
        SyncLock m_dsStore
            Dim drContainer As DataRow = m_dtContainers.Rows.Find(intContainerID)
            If drContainer IsNot Nothing Then m_dtContainers.Rows.Remove(drContainer)
            Save()
        End SyncLock
    End Sub

    ''' <summary>
    ''' A copy of the stillage's containers, so the caller may remove containers while it walks the
    ''' rows.
    ''' </summary>
    Public Function GetContainersForExport(ByVal intStillageID As Integer) As DataTable
        SyncLock m_dsStore
            Dim dvContainers As New DataView(m_dtContainers, "StillageID = " & intStillageID, "ContainerID", DataViewRowState.CurrentRows)
            Return dvContainers.ToTable(False, "ContainerID", "Weight", "Username", "Timestamp", "ContainerType", "Condition", "HasMarkings")
        End SyncLock
    End Function

    Private Function GetActiveStillage() As DataRow
        Return m_dtStillages.Select("Completed = False").FirstOrDefault
    End Function

    Private Function NextID(ByVal strColumn As String) As Integer
        Dim intID As Integer = CInt(m_drSequence(strColumn))
        m_drSequence(strColumn) = intID + 1
        Return intID
    End Function

    Private Sub Save()
        Directory.CreateDirectory(clsSettings.SettingsPath)
        m_dsStore.WriteXml(StoreFile, XmlWriteMode.WriteSchema)
    End Sub

    Private Shared ReadOnly Property StoreFile As String
        Get
            Return Path.Combine(clsSettings.SettingsPath, STORE_FILE_NAME)
        End Get
    End Property

End Class
