Imports System.IO
Imports System.Globalization

''' <summary>
''' Appends comma-separated rows to one file. The header row is written only when the file is new
''' or empty, so a stillage's CSV can be opened again and extended. Each row is flushed as it is
''' written.
''' </summary>
Public Class clsCsv
	Implements IDisposable

	Private m_swWriter As StreamWriter
	Private m_blnDisposed As Boolean

	Public Sub New(ByVal strPath As String, ByVal astrHeaders() As String)
		Dim blnWriteHeaders As Boolean = Not File.Exists(strPath) OrElse New FileInfo(strPath).Length = 0

		m_swWriter = New StreamWriter(strPath, True)
		If blnWriteHeaders Then AppendRow(astrHeaders)
	End Sub

	Public Sub AppendRow(ByVal ParamArray aobjValues() As Object)
		Dim astrFields(aobjValues.Length - 1) As String

		For intIndex As Integer = 0 To aobjValues.Length - 1
			astrFields(intIndex) = FormatField(aobjValues(intIndex))
		Next

		m_swWriter.WriteLine(String.Join(",", astrFields))
		m_swWriter.Flush()
	End Sub

	''' <summary>
	''' A Date is written as yyyy-MM-dd HH:mm:ss. A field holding a comma, a quote or a line break
	''' is quoted, with its quotes doubled.
	''' </summary>
	Private Function FormatField(ByVal objValue As Object) As String
		Dim strField As String

		If objValue Is Nothing Then
			strField = ""
		ElseIf TypeOf objValue Is Date Then
			strField = DirectCast(objValue, Date).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
		Else
			strField = objValue.ToString
		End If

		If strField.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
			strField = """" & strField.Replace("""", """""") & """"
		End If

		Return strField
	End Function

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not m_blnDisposed Then
			If disposing AndAlso m_swWriter IsNot Nothing Then m_swWriter.Dispose() : m_swWriter = Nothing
		End If
		m_blnDisposed = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

End Class
