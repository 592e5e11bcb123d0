' Reports whether a group value is collapsed, using an exact, case-sensitive match.
Namespace DraroTro.WindowsControls
    Partial Public Class DataGridView
        Private Function IsGroupCollapsed(ByVal groupName As String) As Boolean
            Return CollapsedGroups.Contains(groupName)
        End Function

    End Class
End Namespace
