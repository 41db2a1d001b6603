' Draws a three-state check box as a 16-pixel state image with a caption beside it, and repaints
' whenever the state or caption is set. The state is kept as a string holding the enum's byte
' value and is converted back on each read. Clicks toggle between the zero and checked states, and
' every state set raises CheckStateChanged.
Partial Public NotInheritable Class TristateCheckBox

    Private _checkState As String
    Private _caption As String

#Region "属性"

    Public Function GetCheckState() As BoxState
        Return CType(CByte(_checkState), BoxState)
    End Function

    Public Sub SetCheckState(ByVal value As BoxState)
        ' Stored as numeric text, so Checked becomes "1"; the event fires even when the value does
        ' not change.
        _checkState = CStr(value)
        RaiseEvent CheckStateChanged(Me)
        Refresh()
    End Sub

    Public Function GetCaption() As String
        Return _caption
    End Function

    Public Sub SetCaption(ByVal value As String)
        _caption = value
        Refresh()
    End Sub

#End Region

#Region "事件"

    Public Delegate Sub CheckStateChangedHandler(ByVal sender As Object)

    Public Event CheckStateChanged As CheckStateChangedHandler

#End Region

#Region "方法"

    Private Sub Handle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        ' A click never produces Uncertain; only a call to SetCheckState can set it, and the next
        ' click from it goes to Norma.
        Select Case GetCheckState()
            Case BoxState.Norma
                SetCheckState(BoxState.Checked)
            Case BoxState.Checked
                SetCheckState(BoxState.Norma)
            Case BoxState.Uncertain
                SetCheckState(BoxState.Norma)
        End Select
    End Sub
    Private Sub Handle_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        UpdateStyles()
        SetCheckState(BoxState.Norma)
    End Sub
    Private Sub Handle_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint

        ' Switch evaluates all its arguments, so all three bitmaps load on every paint; the first
        ' true condition picks the image drawn at (1,1).
        e.Graphics.DrawImage(Interaction.Switch(GetCheckState() = BoxState.Norma, LocalizedResources.LoadBitmap17(), GetCheckState() = BoxState.Checked, LocalizedResources.LoadBitmap15(), GetCheckState() = BoxState.Uncertain, LocalizedResources.LoadBitmap16()), New Rectangle(New System.Drawing.Point(1, 1), New System.Drawing.Size(16, 16)), New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)
        If Enabled = True Then
            e.Graphics.DrawString(GetCaption(), Font, Brushes.Black, New System.Drawing.Point(17, 2))
        Else
            e.Graphics.DrawString(GetCaption(), Font, Brushes.Gray, New System.Drawing.Point(17, 2))
        End If
    End Sub

#End Region

#Region "枚举"
    Public Enum BoxState As Byte
        Norma = 0
        Checked = 1
        Uncertain = 2
        ''' <summary>
        ''' Has the value 0, so Unchecked and Norma compare equal and show the same image.
        ''' </summary>
        Unchecked = Norma
    End Enum

#End Region

End Class
