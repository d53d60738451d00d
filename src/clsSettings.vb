' Holds application settings as public fields that XmlSerializer writes to and reads from an XML
' file under the machine-wide application data folder. SaveSettings writes the main file and then
' copies it to a backup. LoadSettings tries the main file, then the backup, and otherwise returns
' a new instance with the field defaults shown here. Errors while saving are swallowed, and errors
' while loading only move on to the next fallback.
Option Explicit On
Option Strict On
Option Infer On

Imports System.IO
Imports System.Xml.Serialization

<Serializable()> <XmlRootAttribute("Settings")>
Public Class clsSettings
	'settings folder
	Public Const APPDATA_FOLDER_NAME As String = "Valtatia\SellaVio"

	'Cameras
	Public CameraDevice1Port As String = "Disabled"
	Public CameraDevice2Port As String = "Disabled"
	Public CameraDevice3Port As String = "Disabled"
	Public CameraDevice4Port As String = "Disabled"
	Public CameraDevice5Port As String = "Disabled"

	'Active Stillage
	Public ActiveStillageImageStorePath As String = ""

	'Scale
	Public ScaleSerialPort As String = ""
	Public ScaleBaudRate As Integer = 9600
	''' <summary>
	''' Has no initializer, so it holds the enum's zero value, Parity.None, unless loaded from a
	''' file.
	''' </summary>
	Public ScaleParity As IO.Ports.Parity
	Public ScaleDataBits As Integer = 8
	Public ScaleStopBots As IO.Ports.StopBits = IO.Ports.StopBits.One
	Public ScaleEnableRts As Boolean = False
	Public ScaleEnableDsr As Boolean = False
	Public ScaleEnableXFlow As Boolean = False
	''' <summary>
	''' Regular expression for a decimal number followed by a carriage return; for the text 12.50
	''' followed by CR, group 1 captures 12.50.
	''' </summary>
	Public ScaleFormat As String = "(\d+\.\d+)\r"

	'Upload
	Public UploadImagePath As String = ""
	Public UploadImmediate As Boolean = True
	Public UploadImageQuality As Integer = 90

	Public Sub SaveSettings()
		'get path
		Dim fiSettings As New FileInfo(SettingsFile)

		'ensure directory exists
		If Not fiSettings.Directory.Exists Then fiSettings.Directory.Create()

		'serializer
		Try
			' FileMode.Create truncates the existing main file before writing. The backup is
			' copied only after a complete write, so if serialization throws, the backup still
			' holds the last settings that were fully saved.
			Using fsStream As New FileStream(fiSettings.FullName, FileMode.Create)
				Dim xSerializer As New XmlSerializer(GetType(clsSettings))
				xSerializer.Serialize(fsStream, Me)
				fsStream.Flush()
				fsStream.Close()
			End Using
			File.Copy(SettingsFile, SettingsBackupFile, True)
		Catch ex As Exception

		End Try
	End Sub

	Public Shared Function LoadSettings() As clsSettings
		Try
			' Any failure, a missing file or invalid XML, falls through to the backup and then to
			' defaults.
			Return LoadSettings(SettingsFile)
		Catch
			Try
				Return LoadSettings(SettingsBackupFile)
			Catch
				Return New clsSettings
			End Try
		End Try
	End Function

	Private Shared Function LoadSettings(strPath As String) As clsSettings
		'get path
		Dim fiSettings As New FileInfo(strPath)

		'ensure directory exists
		If Not fiSettings.Directory.Exists Then fiSettings.Directory.Create()

		'serializer
		If fiSettings.Exists Then
			Dim xSerializer As XmlSerializer
			Dim xSettings As clsSettings
			Using fsStream As New FileStream(fiSettings.FullName, FileMode.Open, FileAccess.Read)
				xSerializer = New XmlSerializer(GetType(clsSettings))
				xSettings = DirectCast(xSerializer.Deserialize(fsStream), clsSettings)
				fsStream.Close()
			End Using
			Return xSettings
		Else
			' Thrown rather than returning Nothing, so the public overload moves on to its next
			' fallback.
			Throw New FileNotFoundException("Settings file not found.", strPath)
		End If
	End Function

	Public Shared ReadOnly Property SettingsPath As String
		Get
			' CommonApplicationData is shared by all users of the machine, so every user reads and
			' writes the same file.
			Return IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), APPDATA_FOLDER_NAME)
		End Get
	End Property

	Public Shared ReadOnly Property SettingsFile As String
		Get
			Return IO.Path.Combine(SettingsPath, "settings.xml")
		End Get
	End Property

	Public Shared ReadOnly Property SettingsBackupFile As String
		Get
			Return IO.Path.Combine(SettingsPath, "settings_backup.xml")
		End Get
	End Property
End Class
