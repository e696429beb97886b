''' <summary>
''' Puts one shared DarkRenderer on the global ToolStripManager and on every drop-down of a
''' MenuStrip, recursing into nested submenus. It keeps that renderer in place for top-level items
''' added later and each time a drop-down opens. Apply must run first, because the handlers read the
''' renderer from the module field. A later Apply swaps that field, so the next opening event hands
''' the newer renderer to drop-downs that were already attached.
''' </summary>
Public Module DarkMenuEngine
    Private _renderer As ToolStripProfessionalRenderer
    Private _isDark As Boolean
    Public Sub Apply(menu As MenuStrip, isDark As Boolean)
        _isDark = isDark
        _renderer = New DarkRenderer(isDark)

        ' The mode first: setting it creates a stock renderer, which the dark one then replaces.
        ToolStripManager.RenderMode = ToolStripManagerRenderMode.Professional
        ToolStripManager.Renderer = _renderer

        Attach(menu)

        AddHandler menu.ItemAdded, AddressOf OnItemAdded
    End Sub

    Private Sub OnItemAdded(sender As Object, e As ToolStripItemEventArgs)
        Dim item = TryCast(e.Item, ToolStripMenuItem)
        If item IsNot Nothing Then AttachItem(item)
    End Sub

    Private Sub Attach(menu As MenuStrip)
        ' Only menu items own drop-downs, so separators and other item types are skipped.
        For Each item As ToolStripItem In menu.Items
            Dim menuItem = TryCast(item, ToolStripMenuItem)
            If menuItem IsNot Nothing Then AttachItem(menuItem)
        Next
    End Sub

    Private Sub AttachItem(item As ToolStripMenuItem)
        item.DropDown.RenderMode = ToolStripRenderMode.Professional
        item.DropDown.Renderer = _renderer
        AddHandler item.DropDownOpening, AddressOf OnDropDownOpening

        For Each childItem As ToolStripItem In item.DropDownItems
            Dim submenuItem = TryCast(childItem, ToolStripMenuItem)
            If submenuItem IsNot Nothing Then AttachItem(submenuItem)
        Next
    End Sub

    Private Sub OnDropDownOpening(sender As Object, e As EventArgs)
        ' The sender is the menu item whose drop-down opens.
        Dim dropdown = TryCast(sender, ToolStripMenuItem)?.DropDown
        If dropdown IsNot Nothing Then
            dropdown.RenderMode = ToolStripRenderMode.Professional
            dropdown.Renderer = _renderer
        End If
    End Sub

End Module
