Imports System.Windows.Forms

''' <summary>
''' Only Shared members and no instance state, so both methods are called directly on the class.
''' </summary>
Public Class MenuUtil

    ''' <summary>
    ''' Copies objSource into objDest. objDest can be a ToolStripItemCollection,
    ''' a ContextMenuStrip or a ToolStripMenuItem (its DropDown items are used).
    ''' If objSource is a ToolStripMenuItem, it is cloned and added to objDest
    ''' together with its DropDown items; otherwise its items are copied.
    ''' </summary>
    Public Shared Sub copyMenuItems(ByVal objDest As Object, _
        ByVal objSource As Object)

        Dim tsSource As ToolStripItemCollection = Nothing
        Dim tsDest As ToolStripItemCollection = Nothing
        ' Set only when the source is a single menu item; its presence selects the
        ' clone-and-recurse path below instead of the item-by-item copy.
        Dim tsmiToClone As ToolStripMenuItem = Nothing

        ' Get the destination, which can be menu or toolbar menu
        ' or contextmenu.
        If (TypeOf objDest Is ToolStripItemCollection) Then
            tsDest = DirectCast(objDest, ToolStripItemCollection)
        ElseIf (TypeOf objDest Is ContextMenuStrip) Then
            Dim cms As ContextMenuStrip = DirectCast(objDest, ContextMenuStrip)
            tsDest = cms.Items
        ElseIf (TypeOf objDest Is ToolStripMenuItem) Then
            Dim tsmi As ToolStripMenuItem = DirectCast(objDest, ToolStripMenuItem)
            ' For a menu item destination the copies become its submenu entries, which is how
            ' the recursion below nests cloned children under the clone of their parent.
            tsDest = tsmi.DropDownItems
        End If

        ' Get the source menu.
        If (TypeOf objSource Is ToolStripItemCollection) Then
            tsSource = DirectCast(objSource, ToolStripItemCollection)
        ElseIf (TypeOf objSource Is ContextMenuStrip) Then
            Dim cms As ContextMenuStrip = DirectCast(objSource, ContextMenuStrip)
            tsSource = cms.Items
        ElseIf (TypeOf objSource Is ToolStripMenuItem) Then
            tsmiToClone = DirectCast(objSource, ToolStripMenuItem)
            ' The item's own submenu collection is kept as the source so its children can be
            ' copied under the clone; any other source type, such as a separator, matches no
            ' branch and leaves both variables Nothing.
            tsSource = tsmiToClone.DropDownItems
        End If

        ' An unrecognized destination leaves tsDest Nothing, and the call then does nothing.
        If Not tsDest Is Nothing Then
            If Not tsmiToClone Is Nothing Then
                Dim tsmiCloned As ToolStripMenuItem = cloneMenuItem(tsmiToClone)

                tsDest.Add(tsmiCloned)
                ' Recursing with the clone as destination and the children collection as
                ' source copies the whole submenu tree depth first; example: File with
                ' children Open and Save yields a cloned File in tsDest, then clones of Open
                ' and Save in its drop-down.
                copyMenuItems(tsmiCloned, tsSource)
            ElseIf Not tsSource Is Nothing Then
                Dim nCtr As Integer = 0

                ' Each source item is passed on its own, so menu items are cloned with their
                ' subtrees while items of other types, such as separators, fall through every
                ' branch above and are skipped.
                For nCtr = 0 To tsSource.Count - 1
                    ' Get the next tool strip source item.
                    copyMenuItems(tsDest, tsSource(nCtr))
                Next
            End If
        End If

    End Sub

    Public Shared Function cloneMenuItem(ByVal tsSource As ToolStripMenuItem) As ToolStripMenuItem
        Dim tsDest As ToolStripMenuItem = Nothing

        If Not tsSource Is Nothing Then

            ' Only this single item is built here; its submenu children are copied by
            ' copyMenuItems, not by this method.
            tsDest = New ToolStripMenuItem

            ' Copy over the events as well.
            ' Get the source Events collection.
            Dim piSourceEvents As System.Reflection.PropertyInfo = _
                tsSource.GetType().GetProperty("Events", _
                    Reflection.BindingFlags.Instance Or _
                    Reflection.BindingFlags.NonPublic)
            ' A ToolStripItem keeps its handlers in the non-public Events list rather than in
            ' public fields, so reflection is used to reach that list on both items.
            Dim piDestEvents As System.Reflection.PropertyInfo = _
                tsDest.GetType().GetProperty("Events", _
                    Reflection.BindingFlags.Instance Or _
                    Reflection.BindingFlags.NonPublic)

            ' Copy the object.
            If Not piSourceEvents Is Nothing And Not piDestEvents Is Nothing Then
                ' If either property is missing or holds something other than an
                ' EventHandlerList, the clone is still built but has no handlers.
                Dim objSourceEvents As Object = piSourceEvents.GetValue(tsSource, Nothing)
                Dim objDestEvents As Object = piDestEvents.GetValue(tsDest, Nothing)

                ' Add the handlers from tsSource.
                If TypeOf (objSourceEvents) Is System.ComponentModel.EventHandlerList _
                    And TypeOf (objDestEvents) Is System.ComponentModel.EventHandlerList Then
                    ' AddHandlers combines each source delegate into the new item's list under
                    ' the same event key, so Click and the other events of the clone call the
                    ' same methods as the original, with the clone as sender.
                    Dim eventSource As System.ComponentModel.EventHandlerList = _
                        DirectCast(objSourceEvents, System.ComponentModel.EventHandlerList)
                    Dim eventDest As System.ComponentModel.EventHandlerList = _
                        DirectCast(objDestEvents, System.ComponentModel.EventHandlerList)

                    ' Copy the EventHandlerList.
                    eventDest.AddHandlers(eventSource)
                End If
            End If


            ' Copy over the pertinent properties from the source menu to the new
            ' menu.
            tsDest.AccessibleName = tsSource.AccessibleName
            tsDest.AccessibleRole = tsSource.AccessibleRole
            tsDest.Alignment = tsSource.Alignment
            tsDest.AllowDrop = tsSource.AllowDrop
            tsDest.Anchor = tsSource.Anchor
            tsDest.AutoSize = tsSource.AutoSize
            tsDest.AutoToolTip = tsSource.AutoToolTip
            tsDest.BackColor = tsSource.BackColor
            tsDest.BackgroundImage = tsSource.BackgroundImage
            tsDest.BackgroundImageLayout = tsSource.BackgroundImageLayout
            tsDest.Checked = tsSource.Checked
            tsDest.CheckOnClick = tsSource.CheckOnClick
            ' CheckState is assigned after Checked, so an Indeterminate state of the source is
            ' kept instead of being reduced to checked or unchecked.
            tsDest.CheckState = tsSource.CheckState
            tsDest.DisplayStyle = tsSource.DisplayStyle
            tsDest.Dock = tsSource.Dock
            tsDest.DoubleClickEnabled = tsSource.DoubleClickEnabled
            tsDest.Enabled = tsSource.Enabled
            tsDest.Font = tsSource.Font
            tsDest.ForeColor = tsSource.ForeColor
            tsDest.Image = tsSource.Image
            tsDest.ImageAlign = tsSource.ImageAlign
            tsDest.ImageScaling = tsSource.ImageScaling
            tsDest.ImageTransparentColor = tsSource.ImageTransparentColor
            tsDest.Margin = tsSource.Margin
            tsDest.MergeAction = tsSource.MergeAction
            tsDest.MergeIndex = tsSource.MergeIndex
            tsDest.Name = tsSource.Name
            tsDest.Overflow = tsSource.Overflow
            tsDest.Padding = tsSource.Padding
            tsDest.RightToLeft = tsSource.RightToLeft
            tsDest.ShortcutKeys = tsSource.ShortcutKeys
            tsDest.ShowShortcutKeys = tsSource.ShowShortcutKeys
            tsDest.Tag = tsSource.Tag
            tsDest.Text = tsSource.Text
            tsDest.TextAlign = tsSource.TextAlign
            tsDest.TextDirection = tsSource.TextDirection
            tsDest.TextImageRelation = tsSource.TextImageRelation
            tsDest.ToolTipText = tsSource.ToolTipText
            tsDest.Available = tsSource.Available

            ' Size is copied only for fixed-size items, since with AutoSize on the item
            ' computes its own size from the text, image and font copied above.
            If (Not tsSource.AutoSize) Then tsDest.Size = tsSource.Size
        End If

        ' Nothing when the source is Nothing.
        Return tsDest
    End Function

End Class
