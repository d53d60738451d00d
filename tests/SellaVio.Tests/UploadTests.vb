Imports Microsoft.VisualBasic.FileIO

Public Class UploadTests
    Inherits StationTest

    ''' <summary>
    ''' Builds a record for stillage STL-9 with the given barcode. With photos, the five images are
    ''' the single bytes 1 to 5 for sides 1 to 4 and then top, so a file's content shows which slot
    ''' it came from.
    ''' </summary>
    Private Shared Function Record(intID As Integer, Optional blnPhotos As Boolean = True) As clsUpload.UploadData
        Dim udData As New clsUpload.UploadData With {.RFID = "STL-9", .BarcodeID = intID, .Weight = 12.5D, .Username = "op",
            .DateTime = New Date(2026, 3, 4, 5, 6, 7), .ContainerType = "Coffin Box", .Condition = "Original State", .NoMarkings = True}
        If blnPhotos Then udData.SetImages({1}, {2}, {3}, {4}, {5})
        Return udData
    End Function

    ''' <summary>
    ''' Parses STL-9.csv in the stillage folder with quoted fields, so a comma or doubled quote
    ''' inside a value comes back as one field.
    ''' </summary>
    Private Function ReadCsv() As List(Of String())
        Dim lstRows As New List(Of String())
        Using tfpParser As New TextFieldParser(Path.Combine(Settings.UploadImagePath, "STL-9", "STL-9.csv"))
            tfpParser.SetDelimiters(",")
            tfpParser.HasFieldsEnclosedInQuotes = True
            Do Until tfpParser.EndOfData
                lstRows.Add(tfpParser.ReadFields())
            Loop
        End Using
        Return lstRows
    End Function

    <Fact>
    Public Sub RecordWithFivePhotosWritesImagesAndRow()
        Using clsUploader As New clsUpload
            clsUploader.Upload(Record(42))
        End Using

        Dim strContainer As String = Path.Combine(Settings.UploadImagePath, "STL-9", "42")
        ' Each container gets a folder named by its barcode, holding files named
        ' RFID_barcode_view.
        Assert.Equal({"STL-9_42_Side1.jpg", "STL-9_42_Side2.jpg", "STL-9_42_Side3.jpg", "STL-9_42_Side4.jpg", "STL-9_42_Top.jpg"},
                     Directory.GetFiles(strContainer).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        ' The top file holds byte 5, which shows the fifth SetImages argument is written as the
        ' top view.
        Assert.Equal({5}, File.ReadAllBytes(Path.Combine(strContainer, "STL-9_42_Top.jpg")))
        Dim lstRows As List(Of String()) = ReadCsv()
        Assert.Equal({"RFID", "BarcodeID", "Weight", "Username", "Date/Time", "Container Type", "Condition", "No_Markings"}, lstRows(0))
        ' The weight is written with three decimals and the markings flag as "1".
        Assert.Equal({"STL-9", "42", "12.500", "op", "2026-03-04 05:06:07", "Coffin Box", "Original State", "1"}, lstRows(1))
    End Sub

    <Fact>
    Public Sub SecondUploaderAppendsWithoutSecondHeader()
        Using clsUploader As New clsUpload
            clsUploader.Upload(Record(1))
        End Using
        Using clsUploader As New clsUpload
            clsUploader.Upload(Record(2))
        End Using

        ' Column 1 of every row: one header and then both barcodes, so the second uploader appends
        ' rows without repeating the header.
        Assert.Equal({"BarcodeID", "1", "2"}, ReadCsv().Select(Function(r) r(1)))
    End Sub

    <Fact>
    Public Sub RecordMissingAPhotoGetsOnlyItsRow()
        Dim udData As clsUpload.UploadData = Record(5)
        ' With the top photo missing, no image folder is made for the container but its CSV row is
        ' still written.
        udData.ImageTop = Nothing
        udData.Condition = "Damaged, ""wet"""
        Using clsUploader As New clsUpload
            clsUploader.Upload(udData)
        End Using

        Assert.False(Directory.Exists(Path.Combine(Settings.UploadImagePath, "STL-9", "5")))
        ' The comma and quotes in Condition survive CSV quoting as one field.
        Assert.Equal("Damaged, ""wet""", ReadCsv()(1)(6))
    End Sub

End Class
