' Stand-in for the menu library UltimateMenus: KunalMenuItem, a MenuItem that draws itself (OwnerDraw)
' with the style properties the forms' designers set.
Imports System.Drawing.Drawing2D

Namespace UltimateMenus

    Public Class KunalMenuItem
        Inherits MenuItem

        Public Enum CheckedMenuStyles
            Tick = 0
            BoxWithCentredTick = 1
            Icon = 2
        End Enum

        Public Enum HighLightColorDrawStyle
            PredefinedHighLightColorScheme = 0
            CustomHighLightColor = 1
            GradientHighLightColor = 2
        End Enum

        Public Enum MenuBarFillStyles
            Solid = 0
            Gradient = 1
        End Enum

        Public Enum PreDefinedHighLightColors
            ColorScheme1 = 0
            ColorScheme2 = 1
            ColorScheme3 = 2
        End Enum

        Public Enum PreDefinedGrHighLightColors
            ColorScheme1 = 0
            ColorScheme2 = 1
        End Enum

        Public Enum PreDefinedSideBarGradientColors
            [Default] = 0
            ColorScheme1 = 1
        End Enum

        Public Enum SideBarDrawStyle
            None = 0
            DrawPredefineGradientColorNoText = 1
            DrawCustomGradientColor = 2
        End Enum

        Public Property CheckedImageIndex As Integer
        Public Property CheckedMenuItemBackColor As Color = SystemColors.Control
        Public Property CheckedMenuItemBorderColor As Color = SystemColors.Control
        Public Property CheckedMenuItemDisabledBackColor As Color = SystemColors.Control
        Public Property CheckedMenuItemIconShadowColor As Color = Color.Gray
        Public Property CheckedMenuItemStyle As CheckedMenuStyles
        Public Property CheckedMenuItemTickMarkColor As Color = SystemColors.ControlText
        Public Property FillMenuBarItem As Boolean
        Public Property HighLightForeColor As Color = SystemColors.HighlightText
        Public Property HighLightScheme As HighLightColorDrawStyle
        Public Property HiliteGradientColor1 As Color = Color.WhiteSmoke
        Public Property HiliteGradientColor2 As Color = Color.CornflowerBlue
        Public Property HiLiteGradientStyle As LinearGradientMode
        Public Property IconShadowColor As Color = Color.Gray
        Public Property ImageIndex As Integer
        Public Property MakeCheckedMenuItemIconTransparent As Boolean
        Public Property MakeTransparentIcon As Boolean
        Public Property MenuBarItemBorderColor As Color = Color.Black
        Public Property MenuBarItemFillColor As Color = SystemColors.Menu
        Public Property MenuBarItemFillingStyle As MenuBarFillStyles
        Public Property MenuBarItemGradientColor1 As Color = SystemColors.Menu
        Public Property MenuBarItemGradientColor2 As Color = SystemColors.Menu
        Public Property MenuBarItemGradientStyle As LinearGradientMode
        Public Property PreDefinedHiLiteColors As PreDefinedHighLightColors
        Public Property PreDefinedHiLiteGradientColors As PreDefinedGrHighLightColors
        Public Property PreDefinedSideBarGradientColour As PreDefinedSideBarGradientColors
        Public Property ShowBorderAroundMenuBar As Boolean
        Public Property ShowHiliteOverSideBar As Boolean
        Public Property ShowShadowUnderMenuBar As Boolean
        Public Property SideBarGradientStyle As LinearGradientMode
        Public Property SideBarStyle As SideBarDrawStyle

        ''' <summary>Room left of the text for the check box.</summary>
        Private Const CHECK_WIDTH As Integer = 20

        Protected Overrides Sub OnMeasureItem(ByVal e As MeasureItemEventArgs)
            Dim Size As SizeF = e.Graphics.MeasureString(Text, SystemInformation.MenuFont)
            e.ItemWidth = CInt(Size.Width) + CHECK_WIDTH + 8
            e.ItemHeight = Math.Max(CInt(Size.Height) + 6, SystemInformation.MenuHeight)
            MyBase.OnMeasureItem(e)
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            Dim Selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
            Dim Fore As Color = SystemColors.MenuText
            ' Background: the highlight (solid or gradient) when selected, else the menu colour.
            If Selected AndAlso Enabled Then
                If HighLightScheme = HighLightColorDrawStyle.GradientHighLightColor Then
                    Using Brush As New LinearGradientBrush(e.Bounds, HiliteGradientColor1, HiliteGradientColor2, HiLiteGradientStyle)
                        e.Graphics.FillRectangle(Brush, e.Bounds)
                    End Using
                Else
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds)
                End If
                Fore = HighLightForeColor
            Else
                Using Brush As New SolidBrush(MenuBarItemFillColor)
                    e.Graphics.FillRectangle(Brush, e.Bounds)
                End Using
            End If
            If Not Enabled Then Fore = SystemColors.GrayText
            ' The check mark: a box with a tick centred in it.
            If Checked Then
                Dim Box As New Rectangle(e.Bounds.X + 3, e.Bounds.Y + (e.Bounds.Height - 14) \ 2, 14, 14)
                Using Back As New SolidBrush(If(Enabled, CheckedMenuItemBackColor, CheckedMenuItemDisabledBackColor)), Border As New Pen(CheckedMenuItemBorderColor), Tick As New Pen(Fore, 2)
                    e.Graphics.FillRectangle(Back, Box)
                    e.Graphics.DrawRectangle(Border, Box)
                    e.Graphics.DrawLines(Tick, {New Point(Box.X + 3, Box.Y + 7), New Point(Box.X + 6, Box.Y + 10), New Point(Box.X + 11, Box.Y + 4)})
                End Using
            End If
            Using Brush As New SolidBrush(Fore)
                e.Graphics.DrawString(Text.Replace("&", ""), SystemInformation.MenuFont, Brush, e.Bounds.X + CHECK_WIDTH + 2, e.Bounds.Y + 3)
            End Using
            MyBase.OnDrawItem(e)
        End Sub

    End Class

End Namespace
