' Stand-in for the host program's API, not the host: its menus and status bar. The host's designed
' menus are not rebuilt: a menu holds the items that are asked of it.

Public NotInheritable Class RibbonMenu
    Public Class ContextCommand
        Public ReadOnly Name As String
        Public Text As String
        Public Visible As Boolean = True
        Public Enabled As Boolean = True
        Public Delimiter As Boolean

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    ''' <summary>A submenu: asked for both as a command and as a menu, so every item is one.</summary>
    Public Class ContextCommandMenu
        Inherits ContextCommand
        Public ReadOnly Items As New Commands

        Public Sub New(name As String)
            MyBase.New(name)
        End Sub
    End Class

    Public Class ContextMenu
        Public ReadOnly Items As New Commands
    End Class

    Public Class Commands
        Inherits KeyedCollection(Of String, ContextCommand)

        Protected Overrides Function GetKeyForItem(item As ContextCommand) As String
            Return item.Name
        End Function

        Default Public Shadows ReadOnly Property Item(name As String) As ContextCommand
            Get
                If Not Contains(name) Then Add(New ContextCommandMenu(name))
                Return MyBase.Item(name)
            End Get
        End Property

        Public Shadows Sub Add(item As ContextCommand, Optional ignored As Boolean = False)
            MyBase.Add(item)
        End Sub
    End Class

    Public NotInheritable Class StatusBar
        Public Shared Message3 As String
    End Class
End Class
