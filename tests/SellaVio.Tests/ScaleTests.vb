''' <summary>
''' Feeds text to the global WeightScale through a pseudo-terminal line and records each
''' WeightReceived weight in order. The handler is attached before Connect, so no reading is missed.
''' Two CR-terminated readings in one chunk give two events, and LastWeight is the later one. A
''' partial "7.1" raises nothing until "25" and CR arrive, then gives 7.125. A dotted reading parses
''' as 12.5 under the de-DE culture. After ScaleFormat changes, Reopen is followed by a fresh
''' Connect, and only 4.5 comes through. Finish closes the line.
''' </summary>
Public Class ScaleTests
    Inherits StationTest

    Private ReadOnly m_slLine As New ScaleLine
    Private ReadOnly m_lstWeights As New List(Of Decimal)

    Public Sub New()
        AddHandler WeightScale.WeightReceived, Sub(sender, e) m_lstWeights.Add(e.Weight)
        m_slLine.Connect(WeightScale)
    End Sub

    <Fact>
    Public Sub TwoReadingsInOneChunkGiveTwoEvents()
        m_slLine.Send(WeightScale, "12.500" & vbCr & "3.250" & vbCr)

        Assert.Equal({12.5D, 3.25D}, m_lstWeights)
        Assert.Equal(3.25D, WeightScale.LastWeight)
    End Sub

    <Fact>
    Public Sub ReadingCutInTwoWaitsForItsEnd()
        m_slLine.Send(WeightScale, "7.1")
        Assert.Empty(m_lstWeights)

        m_slLine.Send(WeightScale, "25" & vbCr)
        Assert.Equal({7.125D}, m_lstWeights)
    End Sub

    <Fact>
    Public Sub DottedReadingUnderCommaDecimalCulture()
        Dim ciBefore As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            m_slLine.Send(WeightScale, "12.500" & vbCr)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = ciBefore
        End Try

        Assert.Equal({12.5D}, m_lstWeights)
    End Sub

    <Fact>
    Public Sub TextWithoutDotGivesNoEvent()
        Settings.ScaleFormat = "(\d+\.?\d*)\r"
        WeightScale.Reopen()
        m_slLine.Connect(WeightScale)

        m_slLine.Send(WeightScale, "12" & vbCr & "4.5" & vbCr)

        Assert.Equal({4.5D}, m_lstWeights)
    End Sub

    Protected Overrides Sub Finish()
        m_slLine.Dispose()
    End Sub

End Class
