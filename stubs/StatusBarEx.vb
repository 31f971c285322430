' Stand-in for the dotNetFreak StatusBarEx control and its panels: an owner-drawn StatusBar.
Imports System.Drawing
Imports System.Windows.Forms
Imports dotNetFreak.WinControls.StatusBarPanels

Namespace dotNetFreak.WinControls.StatusBarRenderers
    Public Interface IStatusBarExRenderer
    End Interface
End Namespace

Namespace dotNetFreak.WinControls
    Public Class StatusBarEx
        Inherits StatusBar
        Public BorderColor As Color = SystemColors.ControlDark
        Public GripperColor As Color = SystemColors.Control
        Public Renderer As StatusBarRenderers.IStatusBarExRenderer

        Protected Overrides Sub OnDrawItem(ByVal e As StatusBarDrawItemEventArgs)
            Dim p As LabelPanel = TryCast(e.Panel, LabelPanel)
            If p IsNot Nothing Then
                Dim g As Graphics = e.Graphics, r As Rectangle = e.Bounds
                Using b As New SolidBrush(p.BackColor)
                    g.FillRectangle(b, r)
                End Using
                Dim bar As ProgressBarPanel = TryCast(p, ProgressBarPanel)
                If bar IsNot Nothing AndAlso bar.Maximum > 0 Then
                    Using b As New SolidBrush(bar.BarColor)
                        g.FillRectangle(b, r.X, r.Y, CInt(r.Width * Math.Min(bar.Value, bar.Maximum) / bar.Maximum), r.Height)
                    End Using
                End If
                Dim f As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
                If p.Alignment = HorizontalAlignment.Center Then f = f Or TextFormatFlags.HorizontalCenter
                If p.Alignment = HorizontalAlignment.Right Then f = f Or TextFormatFlags.Right
                TextRenderer.DrawText(g, p.Text, e.Font, r, p.ForeColor, f)
                Using pen As New Pen(p.BorderColor)
                    g.DrawRectangle(pen, r.X, r.Y, r.Width - 1, r.Height - 1)
                End Using
            End If
            MyBase.OnDrawItem(e)
        End Sub
    End Class
End Namespace

Namespace dotNetFreak.WinControls.StatusBarPanels
    ' A panel that draws its Text in ForeColor on BackColor, framed in BorderColor.
    Public Class LabelPanel
        Inherits StatusBarPanel
        Public BackColor As Color = SystemColors.Control
        Public ForeColor As Color = SystemColors.ControlText
        Public BorderColor As Color = SystemColors.ControlDark

        Public Sub New()
            Style = StatusBarPanelStyle.OwnerDraw
        End Sub
    End Class

    ' A panel filled in BarColor for the share Value is of Maximum.
    Public Class ProgressBarPanel
        Inherits LabelPanel
        Public BarColor As Color = SystemColors.Highlight
        Private _value As Integer, _max As Integer = 100

        Public Property Value() As Integer
            Get
                Return _value
            End Get
            Set(ByVal v As Integer)
                _value = v
                If Parent IsNot Nothing Then Parent.Invalidate()
            End Set
        End Property

        Public Property Maximum() As Integer
            Get
                Return _max
            End Get
            Set(ByVal v As Integer)
                _max = v
                If Parent IsNot Nothing Then Parent.Invalidate()
            End Set
        End Property
    End Class
End Namespace
