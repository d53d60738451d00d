' Writes container measurements, and photos when a full set is given, into a folder tree under
' Settings.UploadImagePath: a folder per stillage RFID, then a folder per container ID. Upload is
' the entry point; it resolves folders through GetUploadContainerPath, GetUploadStillagePath and
' GetUploadBasePath, and each of these creates missing directories and caches what it built. When
' the stillage changes, the stillage lookup also swaps the open clsCsv, so each stillage gets its
' own CSV and Upload appends one row to it per call. Dispose releases that CSV, and UploadData
' carries one container's values taken from a DataRow.
Imports System.IO

Public Class clsUpload
	Implements IDisposable


	'	Private Members
	Private m_blnDisposed As Boolean
	''' <summary>
	''' Last value read from Settings.UploadImagePath, compared on each call so that a changed
	''' setting is picked up.
	''' </summary>
	Private m_strUploadBasePath As String
	''' <summary>
	''' RFID whose folder and CSV are currently cached; Nothing forces a rebuild on the next lookup.
	''' </summary>
	Private m_strCurrentStillageRfid As String
	Private m_strUploadStillagePath As String
	''' <summary>
	''' CSV for the current stillage only; it is replaced whenever the stillage changes and released
	''' by Dispose.
	''' </summary>
	Private m_cCsv As clsCsv


	Private Function GetUploadBasePath() As String

		If m_strUploadBasePath Is Nothing OrElse Not m_strUploadBasePath.Equals(Settings.UploadImagePath) Then

			'	Only update the paths if the base path has changed
			'	or we have not done it yet
			m_strUploadBasePath = Settings.UploadImagePath
			m_strUploadStillagePath = Nothing
			m_strCurrentStillageRfid = Nothing

			'	Check that the base image path exists
			If Not Directory.Exists(m_strUploadBasePath) Then
				' CreateDirectory also creates any missing parent folders.
				Directory.CreateDirectory(m_strUploadBasePath)
			End If
		End If

		Return m_strUploadBasePath
	End Function

	Private Function GetUploadStillagePath(ByVal strStillageRfid As String) As String

		' String.Equals is ordinal and case-sensitive, so "st01" and "ST01" count as different
		' stillages and each gets its own CSV.
		If m_strCurrentStillageRfid Is Nothing OrElse Not m_strCurrentStillageRfid.Equals(strStillageRfid) Then

			'	Only update the path if the stillage has changed
			'	or we have not done it yet
			m_strUploadStillagePath = Path.Combine(GetUploadBasePath, SanitizePathElement(strStillageRfid))
			m_strCurrentStillageRfid = strStillageRfid

			'	Check that the stillage path exists
			If Not Directory.Exists(m_strUploadStillagePath) Then
				Directory.CreateDirectory(m_strUploadStillagePath)
			End If

			'	With a new stillage, we need a new CSV
			If m_cCsv IsNot Nothing Then m_cCsv.Dispose() : m_cCsv = Nothing
			' For RFID ST01 this opens <base>\ST01\ST01.csv with eight headers, whose order must
			' match the AppendRow call in Upload.
			m_cCsv = New clsCsv(Path.Combine(m_strUploadStillagePath, SanitizePathElement(strStillageRfid) & ".csv"), {"RFID", "BarcodeID", "Weight", "Username", "Date/Time", "Container Type", "Condition", "No_Markings"})
		End If

		Return m_strUploadStillagePath
	End Function

	''' <summary>
	''' For stillage ST01 and container 42 this gives &lt;base&gt;\ST01\42, creating it when
	''' missing; the result is returned through the function-name variable.
	''' </summary>
	Private Function GetUploadContainerPath(ByVal strStillageRfid As String, ByVal intContainerID As Integer) As String

		GetUploadContainerPath = Path.Combine(GetUploadStillagePath(strStillageRfid), intContainerID.ToString)
		If Not Directory.Exists(GetUploadContainerPath) Then
			Directory.CreateDirectory(GetUploadContainerPath)
		End If

	End Function

	''' <summary>
	''' Drops only the characters listed by Path.GetInvalidPathChars and keeps every other character
	''' in order.
	''' </summary>
	Private Function SanitizePathElement(ByVal strPathElement As String) As String

		Dim objStrBuilder As New System.Text.StringBuilder
		For Each chPathChar In strPathElement
			If Not System.IO.Path.GetInvalidPathChars.Contains(chPathChar) Then
				objStrBuilder.Append(chPathChar)
			End If
		Next

		'	Return the sanitized path
		Return objStrBuilder.ToString
	End Function

	Private Sub UploadImage(ByVal strPath As String, abytImage() As Byte)

		' A null or empty array writes no file and raises no error.
		If abytImage Is Nothing OrElse abytImage.Length <= 0 Then Exit Sub

		' WriteAllBytes replaces any existing file, so uploading the same container again
		' overwrites its photos.
		File.WriteAllBytes(strPath, abytImage)

	End Sub

	Public Sub Upload(ByVal udData As UploadData)

		Dim strContainerPath As String

		' All five images must be present and non-empty; if even one is missing, none are saved,
		' but the CSV row below is still written.
		If udData.ImageSide1 IsNot Nothing AndAlso udData.ImageSide1.Count > 0 AndAlso _
		 udData.ImageSide2 IsNot Nothing AndAlso udData.ImageSide2.Count > 0 AndAlso _
		 udData.ImageSide3 IsNot Nothing AndAlso udData.ImageSide3.Count > 0 AndAlso _
		 udData.ImageSide4 IsNot Nothing AndAlso udData.ImageSide4.Count > 0 AndAlso _
		 udData.ImageTop IsNot Nothing AndAlso udData.ImageTop.Count > 0 Then

			'	Save the images
			strContainerPath = GetUploadContainerPath(udData.RFID, udData.BarcodeID)
			' For RFID ST01 and BarcodeID 42 the file is ST01_42_Side1.jpg.
			UploadImage(Path.Combine(strContainerPath, SanitizePathElement(udData.RFID & "_" & udData.BarcodeID & "_Side1.jpg")), udData.ImageSide1)
			UploadImage(Path.Combine(strContainerPath, SanitizePathElement(udData.RFID & "_" & udData.BarcodeID & "_Side2.jpg")), udData.ImageSide2)
			UploadImage(Path.Combine(strContainerPath, SanitizePathElement(udData.RFID & "_" & udData.BarcodeID & "_Side3.jpg")), udData.ImageSide3)
			UploadImage(Path.Combine(strContainerPath, SanitizePathElement(udData.RFID & "_" & udData.BarcodeID & "_Side4.jpg")), udData.ImageSide4)
			UploadImage(Path.Combine(strContainerPath, SanitizePathElement(udData.RFID & "_" & udData.BarcodeID & "_Top.jpg")), udData.ImageTop)
		Else
			'	No images, just make sure that the stillage directory is set
			GetUploadStillagePath(udData.RFID)
		End If

		'	Save the measurement to the CSV
		m_cCsv.AppendRow(udData.RFID, udData.BarcodeID, udData.Weight.ToString("0.000"), udData.Username, udData.DateTime, _
		 udData.ContainerType, udData.Condition, IIf(udData.NoMarkings, 1, 0))
	End Sub


	''' <summary>
	''' The flag makes repeated calls do nothing; the CSV is released only when disposing is True.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not m_blnDisposed Then
			If disposing AndAlso m_cCsv IsNot Nothing Then m_cCsv.Dispose() : m_cCsv = Nothing
		End If
		m_blnDisposed = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Public Sub New()

	End Sub

	Public Class UploadData
		Public Property RFID As String
		Public Property BarcodeID As Integer
		Public Property Weight As Decimal
		Public Property Username As String
		Public Property [DateTime] As DateTime
		Public Property ContainerType As String
		Public Property Condition As String
		Public Property NoMarkings As Boolean
		Public Property ImageSide1() As Byte()
		Public Property ImageSide2() As Byte()
		Public Property ImageSide3() As Byte()
		Public Property ImageSide4() As Byte()
		Public Property ImageTop() As Byte()

		Public Sub SetImages(ByVal abytSide1() As Byte, ByVal abytSide2() As Byte, ByVal abytSide3() As Byte, ByVal abytSide4() As Byte, ByVal abytTop() As Byte)
			Me.ImageSide1 = abytSide1
			Me.ImageSide2 = abytSide2
			Me.ImageSide3 = abytSide3
			Me.ImageSide4 = abytSide4
			Me.ImageTop = abytTop
		End Sub

		''' <summary>
		''' Copies every field except RFID and the images; NoMarkings is the inverse of HasMarkings,
		''' and a DBNull or unconvertible column value throws during the implicit conversion.
		''' </summary>
		Public Sub SetProperties(ByVal drContainer As DataRow)

			Me.BarcodeID = drContainer("ContainerID")
			Me.Weight = drContainer("Weight")
			Me.Username = drContainer("Username")
			Me.DateTime = drContainer("Timestamp")
			Me.ContainerType = drContainer("ContainerType")
			Me.Condition = drContainer("Condition")
			Me.NoMarkings = Not CBool(drContainer("HasMarkings"))

		End Sub

		''' <summary>
		''' Same column mapping as SetProperties, plus the RFID and all five images in one call.
		''' </summary>
		Public Shared Function Create(ByVal strStillageRfid As String,
		 ByVal drContainer As DataRow, ByVal abytSide1() As Byte, ByVal abytSide2() As Byte,
		 ByVal abytSide3() As Byte, ByVal abytSide4() As Byte, ByVal abytTop() As Byte)
			Dim udData As New UploadData

			udData.RFID = strStillageRfid
			udData.BarcodeID = drContainer("ContainerID")
			udData.Weight = drContainer("Weight")
			udData.Username = drContainer("Username")
			udData.DateTime = drContainer("Timestamp")
			udData.ContainerType = drContainer("ContainerType")
			udData.Condition = drContainer("Condition")
			udData.NoMarkings = Not CBool(drContainer("HasMarkings"))
			udData.ImageSide1 = abytSide1
			udData.ImageSide2 = abytSide2
			udData.ImageSide3 = abytSide3
			udData.ImageSide4 = abytSide4
			udData.ImageTop = abytTop

			Return udData
		End Function

		''' <summary>
		''' With no images set, Upload saves only the CSV row for this container.
		''' </summary>
		Public Shared Function Create(ByVal strStillageRfid As String, ByVal drContainer As DataRow)
			Dim udData As New UploadData

			udData.RFID = strStillageRfid
			udData.BarcodeID = drContainer("ContainerID")
			udData.Weight = drContainer("Weight")
			udData.Username = drContainer("Username")
			udData.DateTime = drContainer("Timestamp")
			udData.ContainerType = drContainer("ContainerType")
			udData.Condition = drContainer("Condition")
			udData.NoMarkings = Not CBool(drContainer("HasMarkings"))

			Return udData
		End Function

	End Class

End Class
