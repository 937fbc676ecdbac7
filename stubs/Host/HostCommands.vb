' Stand-in for the desktop GIS host program's menu and toolbar managers (MapWindow.Interfaces
' Menus, MenuItem, Toolbar, ToolbarButton): plug-in menus and buttons become real MenuStrip items
' and ToolStrip buttons whose clicks go to the plug-ins' ItemClicked.

Imports System.Drawing
Imports System.Windows.Forms
Imports MapWindow.Interfaces

Public Class HostMenus
    Implements Menus

    Private ReadOnly mHost As MainForm

    Friend Sub New(ByVal host As MainForm)
        mHost = host
    End Sub

    Default Public ReadOnly Property Item(ByVal Name As String) As MapWindow.Interfaces.MenuItem Implements Menus.Item
        Get
            If Not mHost.MenuItemsByName.ContainsKey(Name) Then Return Nothing
            Return New HostMenuItem(mHost.MenuItemsByName(Name))
        End Get
    End Property

    Public Function AddMenu(ByVal Name As String, ByVal Picture As Object, ByVal Text As String) As MapWindow.Interfaces.MenuItem Implements Menus.AddMenu
        Return AddMenu(Name, "", Picture, Text)
    End Function

    ' Caption "-" adds a separator; ParentMenu "" adds a top-level menu.
    Public Function AddMenu(ByVal Name As String, ByVal ParentMenu As String, ByVal Picture As Object, ByVal Text As String) As MapWindow.Interfaces.MenuItem Implements Menus.AddMenu
        If mHost.MenuItemsByName.ContainsKey(Name) Then Return Item(Name)
        Dim entry As ToolStripItem
        If Text = "-" Then
            entry = New ToolStripSeparator
        Else
            entry = New ToolStripMenuItem(Text, PictureImage(Picture))
            AddHandler entry.Click, Sub() mHost.RaiseItemClicked(Name)
        End If
        entry.Name = Name
        If ParentMenu = "" Then
            mHost.MainMenu.Items.Add(entry)
        Else
            CType(mHost.MenuItemsByName(ParentMenu), ToolStripMenuItem).DropDownItems.Add(entry)
        End If
        mHost.MenuItemsByName(Name) = entry
        Return New HostMenuItem(entry)
    End Function

    ' Removes the item with its sub-items.
    Public Function Remove(ByVal Name As String) As Boolean Implements Menus.Remove
        If Not mHost.MenuItemsByName.ContainsKey(Name) Then Return False
        Dim entry As ToolStripItem = mHost.MenuItemsByName(Name)
        If TypeOf entry Is ToolStripMenuItem Then
            For Each child As ToolStripItem In CType(entry, ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).ToArray()
                If child.Name <> "" Then Remove(child.Name)
            Next
        End If
        entry.Owner.Items.Remove(entry)
        mHost.MenuItemsByName.Remove(Name)
        Return True
    End Function

    ' A picture given as an Icon or an Image, shown on a menu item or button.
    Friend Shared Function PictureImage(ByVal picture As Object) As Image
        If TypeOf picture Is Icon Then Return CType(picture, Icon).ToBitmap()
        Return TryCast(picture, Image)
    End Function
End Class

Public Class HostMenuItem
    Implements MapWindow.Interfaces.MenuItem

    Private ReadOnly mItem As ToolStripItem

    Friend Sub New(ByVal item As ToolStripItem)
        mItem = item
    End Sub

    Public Property Enabled() As Boolean Implements MapWindow.Interfaces.MenuItem.Enabled
        Get
            Return mItem.Enabled
        End Get
        Set(ByVal value As Boolean)
            mItem.Enabled = value
        End Set
    End Property
End Class

Public Class HostToolbar
    Implements MapWindow.Interfaces.Toolbar

    Private ReadOnly mHost As MainForm
    ' The drop-down of each button that has buttons under it.
    Private ReadOnly mDropDowns As New Dictionary(Of ToolStripButton, ToolStripDropDown)

    Friend Sub New(ByVal host As MainForm)
        mHost = host
    End Sub

    Public ReadOnly Property ButtonItem(ByVal Name As String) As MapWindow.Interfaces.ToolbarButton Implements MapWindow.Interfaces.Toolbar.ButtonItem
        Get
            If Not mHost.ButtonsByName.ContainsKey(Name) Then Return Nothing
            Return New HostButton(mHost.ButtonsByName(Name))
        End Get
    End Property

    Public Function AddToolbar(ByVal Name As String) As Boolean Implements MapWindow.Interfaces.Toolbar.AddToolbar
        If mHost.Toolbars.ContainsKey(Name) Then Return False
        Dim strip As New ToolStrip With {.Name = Name}
        mHost.Toolbars(Name) = strip
        mHost.AddToolStrip(strip)
        Return True
    End Function

    ' The button goes at the end of the toolbar (made when missing), or into the drop-down of its
    ' parent button; the callers' after-button names are always "".
    Public Function AddButton(ByVal Name As String, ByVal Toolbar As String, ByVal ParentButton As String, ByVal AfterButton As String) As MapWindow.Interfaces.ToolbarButton Implements MapWindow.Interfaces.Toolbar.AddButton
        ' AfterButton is ignored, so a new button always goes last on its toolbar or in its
        ' parent's drop-down, unlike MapWindow, which places it after the button of that name.
        AddToolbar(Toolbar)
        Dim button As New ToolStripButton(Name) With {.Name = Name}
        AddHandler button.Click, Sub() mHost.RaiseItemClicked(Name)
        If ParentButton <> "" AndAlso mHost.ButtonsByName.ContainsKey(ParentButton) Then
            ' A button under a parent goes into the parent's drop-down, which the parent's click opens.
            Dim parent As ToolStripButton = mHost.ButtonsByName(ParentButton)
            If Not mDropDowns.ContainsKey(parent) Then
                Dim menu As New ToolStripDropDown
                mDropDowns(parent) = menu
                AddHandler parent.Click, Sub() menu.Show(parent.Owner, parent.Bounds.Left, parent.Bounds.Bottom)
            End If
            mDropDowns(parent).Items.Add(button)
        Else
            mHost.Toolbars(Toolbar).Items.Add(button)
        End If
        mHost.ButtonsByName(Name) = button
        Return New HostButton(button)
    End Function

    Public Function RemoveButton(ByVal Name As String) As Boolean Implements MapWindow.Interfaces.Toolbar.RemoveButton
        If Not mHost.ButtonsByName.ContainsKey(Name) Then Return False
        Dim button As ToolStripButton = mHost.ButtonsByName(Name)
        button.Owner.Items.Remove(button)
        mHost.ButtonsByName.Remove(Name)
        Return True
    End Function

    Public Function RemoveToolbar(ByVal Name As String) As Boolean Implements MapWindow.Interfaces.Toolbar.RemoveToolbar
        If Not mHost.Toolbars.ContainsKey(Name) Then Return False
        Dim strip As ToolStrip = mHost.Toolbars(Name)
        For Each button As ToolStripItem In strip.Items
            mHost.ButtonsByName.Remove(button.Name)
        Next
        mHost.Controls.Remove(strip)
        mHost.Toolbars.Remove(Name)
        strip.Dispose()
        Return True
    End Function
End Class

Public Class HostButton
    Implements MapWindow.Interfaces.ToolbarButton

    Private ReadOnly mButton As ToolStripButton

    Friend Sub New(ByVal button As ToolStripButton)
        mButton = button
    End Sub

    Public Property Enabled() As Boolean Implements MapWindow.Interfaces.ToolbarButton.Enabled
        Get
            Return mButton.Enabled
        End Get
        Set(ByVal value As Boolean)
            mButton.Enabled = value
        End Set
    End Property

    ' The picture given is kept in the button's Tag.
    Public Property Picture() As Object Implements MapWindow.Interfaces.ToolbarButton.Picture
        Get
            Return mButton.Tag
        End Get
        Set(ByVal value As Object)
            mButton.Tag = value
            mButton.Image = HostMenus.PictureImage(value)
        End Set
    End Property

    Public Property Pressed() As Boolean Implements MapWindow.Interfaces.ToolbarButton.Pressed
        Get
            Return mButton.Checked
        End Get
        Set(ByVal value As Boolean)
            mButton.Checked = value
        End Set
    End Property

    Public Property Text() As String Implements MapWindow.Interfaces.ToolbarButton.Text
        Get
            Return mButton.Text
        End Get
        Set(ByVal value As String)
            mButton.Text = value
        End Set
    End Property

    Public Property Tooltip() As String Implements MapWindow.Interfaces.ToolbarButton.Tooltip
        Get
            Return mButton.ToolTipText
        End Get
        Set(ByVal value As String)
            mButton.ToolTipText = value
        End Set
    End Property
End Class
