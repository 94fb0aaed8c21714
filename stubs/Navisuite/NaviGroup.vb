' Replacement for the Navisuite control library's NaviGroup: a group panel with a caption header that
' collapses to the header and expands to ExpandedHeight; a click on the header toggles it, a right click
' shows the HeaderContextMenuStrip.
Imports System.ComponentModel

Namespace Guifreaks.Navisuite

    Public Class NaviGroup
        Inherits Panel
        Implements ISupportInitialize

        Private m_Expanded As Boolean = True
        Private m_Caption As String
        Private m_Initializing As Boolean

        ''' <summary>Height of the whole group while expanded.</summary>
        Public Property ExpandedHeight As Integer = 100
        ''' <summary>Height of the caption header, and of the group while collapsed.</summary>
        Public Property HeaderHeight As Integer = 20
        Public Property HeaderContextMenuStrip As ContextMenuStrip

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            Padding = New Padding(1, 22, 1, 1)
        End Sub

        Public Sub New(ByVal Container As IContainer)
            Me.New()
            If Container IsNot Nothing Then Container.Add(Me)
        End Sub

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(ByVal Value As String)
                m_Caption = Value
                Invalidate()
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return m_Expanded
            End Get
            Set(ByVal Value As Boolean)
                If Value = m_Expanded Then Exit Property
                m_Expanded = Value
                If Not m_Initializing Then Height = If(Value, ExpandedHeight, HeaderHeight)
                Invalidate()
            End Set
        End Property

        Public Sub Expand()
            Expanded = True
        End Sub

        Public Sub Collapse()
            Expanded = False
        End Sub

        ''' <summary>A collapsed group keeps the header height whatever height it is given.</summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            If Not m_Expanded And Not m_Initializing Then height = HeaderHeight
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Y >= HeaderHeight Then Exit Sub
            If e.Button = MouseButtons.Left Then
                Expanded = Not Expanded
            ElseIf e.Button = MouseButtons.Right AndAlso HeaderContextMenuStrip IsNot Nothing Then
                HeaderContextMenuStrip.Show(Me, e.Location)
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim Header As New Rectangle(0, 0, Width, HeaderHeight)
            e.Graphics.FillRectangle(SystemBrushes.ControlDark, Header)
            Dim Sign As String = If(m_Expanded, "–", "+")
            TextRenderer.DrawText(e.Graphics, Sign & "  " & m_Caption, Font, Header, SystemColors.ControlLightLight,
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            m_Initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            m_Initializing = False
        End Sub
    End Class

End Namespace
