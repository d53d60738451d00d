' Draws a clickable option onto an off-screen bitmap and copies that bitmap to the screen on each
' paint, so painting never draws text directly. Every input that changes the look (checked state,
' checked colors, text, font, size) calls RedrawBackBuffer, which repaints the bitmap and
' invalidates the control; OnPaint then copies it unscaled. Clicking an unchecked button checks it
' and unchecks every other ColoredOptionButton in the same parent, which gives radio-button
' behaviour among siblings. The Resize handler, painting and Dispose take a lock on the instance
' around the bitmap.
Option Explicit On
Option Strict On
Option Infer On

Imports System.ComponentModel

Public Class ColoredOptionButton : Inherits System.Windows.Forms.Control

#Region " Declarations "
    ''' <summary>
    ''' Off-screen image of the whole client area; Nothing while the control has no width or height,
    ''' and then drawing and painting are skipped.
    ''' </summary>
    Private m_bmpBackBuffer As Bitmap
    ''' <summary>
    ''' Used in place of BackColor only while Checked is True.
    ''' </summary>
    Private m_cCheckedBackColor As Color = Color.LightGreen
    Private m_cCheckedForeColor As Color = Color.Black
    Private m_blnChecked As Boolean = False

#End Region

#Region " Events "

    ''' <summary>
    ''' Raised by the Checked setter only when the value actually changes, after the bitmap is
    ''' redrawn; the sibling unchecking in OnClick raises it for each sibling that was checked.
    ''' </summary>
    Public Event CheckedStateChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Properties "

    <Description("Gets or sets the background color shown when option is checked.")> <Category("Appearance")> <DefaultValue(GetType(System.Drawing.Color), "LightGreen")> _
    Public Property CheckedBackColor() As Color
        Get
            Return m_cCheckedBackColor
        End Get
        Set(ByVal value As Color)
            ' Equal values are ignored, so a no-op assignment does not repaint.
            If (m_cCheckedBackColor <> value) Then
                m_cCheckedBackColor = value
                RedrawBackBuffer()
            End If
        End Set
    End Property

    <Description("Gets or sets the text color shown when option is checked.")> <Category("Appearance")> <DefaultValue(GetType(System.Drawing.Color), "Black")> _
    Public Property CheckedForeColor() As Color
        Get
            Return m_cCheckedForeColor
        End Get
        Set(ByVal value As Color)
            If (m_cCheckedForeColor <> value) Then
                m_cCheckedForeColor = value
                RedrawBackBuffer()
            End If
        End Set
    End Property

    <Description("Gets or sets the checked state of this option.")> <Category("Data")> <DefaultValue(False)> _
    Public Property Checked() As Boolean
        Get
            Return m_blnChecked
        End Get
        Set(ByVal value As Boolean)
            ' The redraw comes before the event, so a handler that reads or paints the control
            ' sees the new state.
            If (m_blnChecked <> value) Then
                m_blnChecked = value
                RedrawBackBuffer()
                RaiseEvent CheckedStateChanged(Me, System.EventArgs.Empty)
            End If
        End Set
    End Property

#End Region

#Region " Constructors "
    Public Sub New()
        ' The buffer is created here only when the control already has a size; otherwise the first
        ' Resize creates it.
        If (ClientSize.Width > 0 AndAlso ClientSize.Height <> 0) Then
            SyncLock Me
                Me.m_bmpBackBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
            End SyncLock
            RedrawBackBuffer()
        End If
    End Sub
#End Region

#Region " Event Handlers "
    Private Sub ColoredOptionButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                Me.m_bmpBackBuffer.Dispose()
                Me.m_bmpBackBuffer = Nothing
            End If
            ' The old bitmap is disposed before it is replaced, so the buffer always matches the
            ' client size and the previous image is released. A zero-sized control has no buffer,
            ' as in the constructor.
            If Me.ClientSize.Width > 0 AndAlso Me.ClientSize.Height > 0 Then
                Me.m_bmpBackBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
            End If
        End SyncLock
        Me.RedrawBackBuffer()
    End Sub
#End Region

#Region " Overrides "
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                Me.m_bmpBackBuffer.Dispose()
                Me.m_bmpBackBuffer = Nothing
            End If
        End SyncLock
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Left empty because the back buffer covers the whole client area; erasing first would show a
    ''' blank frame between erase and paint.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        'Do not call base class.
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                e.Graphics.DrawImageUnscaled(Me.m_bmpBackBuffer, 0, 0)
            End If
        End SyncLock
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        Me.RedrawBackBuffer()
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        Me.RedrawBackBuffer()
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' Clicking an already checked button does nothing, so a button cannot be unchecked by
        ' clicking it.
        If Not Me.Checked Then
            Me.Checked = True
            ' Only controls in the same parent are scanned. This button's CheckedStateChanged
            ' fires before the others are cleared, so a handler of that event can still see a
            ' second checked sibling.
            For Each member As IComponent In Me.Parent.Controls
                If TypeOf member Is ColoredOptionButton Then
                    If member IsNot Me Then
                        DirectCast(member, ColoredOptionButton).Checked = False
                    End If
                End If
            Next member
        End If
        ' The base call is made in both cases, so Click handlers run whether or not the state
        ' changed.
        MyBase.OnClick(e)
    End Sub
#End Region

#Region " Method Implementations "

    'Draws the various states of the button onto the back buffer, prior to no-flicker draws to the screen.
    Private Sub RedrawBackBuffer()
        If Not Me.m_bmpBackBuffer Is Nothing Then
            Using g As Graphics = Graphics.FromImage(Me.m_bmpBackBuffer)
                ' Both branches lay out the same way: text centred on one line, trimmed with an
                ' ellipsis when too long, inset 1 pixel inside a black 1-pixel border; only the
                ' colors differ.
                If m_blnChecked Then 'perform checked drawing
                    g.Clear(Me.m_cCheckedBackColor)
                    Using strFormat As New StringFormat(StringFormatFlags.NoWrap)
                        strFormat.Alignment = StringAlignment.Center
                        strFormat.LineAlignment = StringAlignment.Center
                        strFormat.Trimming = StringTrimming.EllipsisCharacter
                        Using b As New SolidBrush(Me.m_cCheckedForeColor)
                            ' For a 100 by 30 buffer the text box is (1, 1, 98, 28), inside the
                            ' border drawn below.
                            g.DrawString(Me.Text, Me.Font, b, New RectangleF(1.0F, 1.0F, Me.m_bmpBackBuffer.Width - 2, Me.m_bmpBackBuffer.Height - 2), strFormat)
                        End Using
                    End Using
                    ' DrawRectangle covers width+1 by height+1 pixels, so subtracting 1 keeps the
                    ' right and bottom edges inside the bitmap: (0, 0, 99, 29) for 100 by 30.
                    g.DrawRectangle(Pens.Black, New Rectangle(0, 0, Me.m_bmpBackBuffer.Width - 1, Me.m_bmpBackBuffer.Height - 1))
                Else 'perform base class drawing
                    g.Clear(Me.BackColor)
                    Using strFormat As New StringFormat(StringFormatFlags.NoWrap)
                        strFormat.Alignment = StringAlignment.Center
                        strFormat.LineAlignment = StringAlignment.Center
                        strFormat.Trimming = StringTrimming.EllipsisCharacter
                        Using b As New SolidBrush(Me.ForeColor)
                            g.DrawString(Me.Text, Me.Font, b, New RectangleF(1.0F, 1.0F, Me.m_bmpBackBuffer.Width - 2, Me.m_bmpBackBuffer.Height - 2), strFormat)
                        End Using
                    End Using
                    g.DrawRectangle(Pens.Black, New Rectangle(0, 0, Me.m_bmpBackBuffer.Width - 1, Me.m_bmpBackBuffer.Height - 1))
                End If

                g.Flush()
            End Using
            ' Only queues a paint; OnPaint later copies the finished bitmap.
            Me.Invalidate() 'trigger redraw
        End If
    End Sub
#End Region
End Class
