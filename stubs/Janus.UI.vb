' Stand-in for the Janus UI controls (Janus.Windows.UI, .Tab, .CommandBars): UITab and UITabPage on
' TabControl/TabPage, and the command manager with its commands, context menus and rebars, where a
' context menu becomes a ContextMenuStrip of its commands.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Janus.Windows.UI

    ''' <summary>
    ''' Only Office2007 is defined here, whereas the Janus VisualStyle enum also offers other styles
    ''' such as Office2003, so no other style can be named against this stub.
    ''' </summary>
    Public Enum VisualStyle
        Office2007
    End Enum

End Namespace

Namespace Janus.Windows.UI.Dock

    Public Enum PanelVisualStyle
        Office2007
    End Enum

End Namespace

Namespace Janus.Windows.UI.Tab

    ''' <summary>
    ''' As with VisualStyle, this stub defines only Office2007, while the Janus tab style enum has
    ''' further members such as Office2003.
    ''' </summary>
    Public Enum TabVisualStyle
        Office2007
    End Enum

    Public Class UITabPage
        Inherits TabPage

        Friend Proprietario As UITab
        Private mVisibile As Boolean = True

        Public Property Key As String

        ''' <summary>True when this page is the one shown; setting True shows it.</summary>
        Public Property Selected As Boolean
            Get
                Return Proprietario IsNot Nothing AndAlso Proprietario.SelectedTab Is Me
            End Get
            Set(ByVal value As Boolean)
                If value AndAlso mVisibile AndAlso Proprietario IsNot Nothing Then Proprietario.SelectedTab = Me
            End Set
        End Property

        ''' <summary>False takes the tab out of the strip; True puts it back in its place.</summary>
        Public Property TabVisible As Boolean
            Get
                Return mVisibile
            End Get
            Set(ByVal value As Boolean)
                mVisibile = value
                If Proprietario IsNot Nothing Then Proprietario.MostraPagina(Me)
            End Set
        End Property
    End Class

    ''' <summary>Every page of a UITab, hidden ones too, by key (any case) or by index.</summary>
    Public Class UITabPageCollection
        Private ReadOnly mTab As UITab
        Friend ReadOnly Pagine As New List(Of UITabPage)

        Friend Sub New(ByVal tab As UITab)
            mTab = tab
        End Sub

        Public Sub AddRange(ByVal pages() As UITabPage)
            For Each Pagina As UITabPage In pages
                Pagine.Add(Pagina)
                Pagina.Proprietario = mTab
                mTab.MostraPagina(Pagina)
            Next
        End Sub

        Default Public ReadOnly Property Item(ByVal key As String) As UITabPage
            Get
                Return Pagine.Find(Function(P) String.Equals(P.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UITabPage
            Get
                Return Pagine(index)
            End Get
        End Property
    End Class

    Public Class UITab
        Inherits TabControl
        Implements ISupportInitialize

        Private ReadOnly mPagine As UITabPageCollection

        Public Sub New()
            mPagine = New UITabPageCollection(Me)
        End Sub

        Public Shadows ReadOnly Property TabPages As UITabPageCollection
            Get
                Return mPagine
            End Get
        End Property

        Public Property VisualStyle As TabVisualStyle

        ''' <summary>Puts the page in the strip or takes it out, as its TabVisible says.</summary>
        Friend Sub MostraPagina(ByVal pagina As UITabPage)
            Dim Presente As Boolean = MyBase.TabPages.Contains(pagina)
            If pagina.TabVisible AndAlso Not Presente Then
                Dim Indice As Integer = 0
                For Each Altra As UITabPage In mPagine.Pagine
                    If Altra Is pagina Then Exit For
                    If MyBase.TabPages.Contains(Altra) Then Indice += 1
                Next
                MyBase.TabPages.Insert(Indice, pagina)
            ElseIf Not pagina.TabVisible AndAlso Presente Then
                MyBase.TabPages.Remove(pagina)
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.UI.CommandBars

    Public Class UICommand
        Inherits Component

        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Name As String
        Public Property Text As String
        Public Property ImageIndex As Integer = -1
    End Class

    Public Class UICommandCollection
        Inherits Collection(Of UICommand)

        Public Sub AddRange(ByVal commands() As UICommand)
            For Each Comando As UICommand In commands
                Add(Comando)
            Next
        End Sub
    End Class

    Public Class UIContextMenu
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mComandi As New UICommandCollection

        Public Property CommandManager As UICommandManager
        Public Property Key As String

        Public ReadOnly Property Commands As UICommandCollection
            Get
                Return mComandi
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UIContextMenuCollection
        Inherits Collection(Of UIContextMenu)

        Public Sub AddRange(ByVal menus() As UIContextMenu)
            For Each Menu As UIContextMenu In menus
                Add(Menu)
            Next
        End Sub
    End Class

    ''' <summary>A bar that shows no commands: the program's bars are empty (size 0).</summary>
    Public Class UIRebar
        Inherits Control
        Implements ISupportInitialize

        Public Property CommandManager As UICommandManager

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CommandEventArgs
        Inherits EventArgs

        Private ReadOnly mComando As UICommand

        Friend Sub New(ByVal comando As UICommand)
            mComando = comando
        End Sub

        Public ReadOnly Property Command As UICommand
            Get
                Return mComando
            End Get
        End Property
    End Class

    Public Class UICommandManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly mComandi As New UICommandCollection
        Private ReadOnly mMenu As New UIContextMenuCollection
        Private ReadOnly mMenuModifica As New UIContextMenu

        Public Event CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property BottomRebar As UIRebar
        Public Property LeftRebar As UIRebar
        Public Property RightRebar As UIRebar
        Public Property TopRebar As UIRebar
        Public Property ContainerControl As ContainerControl
        Public Property Id As Guid
        Public Property ImageList As ImageList
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle

        Public ReadOnly Property Commands As UICommandCollection
            Get
                Return mComandi
            End Get
        End Property

        Public ReadOnly Property ContextMenus As UIContextMenuCollection
            Get
                Return mMenu
            End Get
        End Property

        Public ReadOnly Property EditContextMenu As UIContextMenu
            Get
                Return mMenuModifica
            End Get
        End Property

        ''' <summary>
        ''' Gives the control a ContextMenuStrip of the menu's commands, built when it opens (the
        ''' designer fills the menu after this call). A command without text takes the text of the
        ''' manager's command with the same key; a click raises CommandClick with the menu's command.
        ''' </summary>
        Public Sub SetContextMenu(ByVal control As Control, ByVal menu As UIContextMenu)
            Dim Strip As New ContextMenuStrip
            AddHandler Strip.Opening,
                Sub(sender As Object, e As CancelEventArgs)
                    Strip.Items.Clear()
                    For Each Comando As UICommand In menu.Commands
                        Dim Testo As String = Comando.Text
                        If String.IsNullOrEmpty(Testo) Then
                            For Each Base As UICommand In mComandi
                                If String.Equals(Base.Key, Comando.Key, StringComparison.OrdinalIgnoreCase) Then Testo = Base.Text
                            Next
                        End If
                        Dim Scelto As UICommand = Comando
                        Strip.Items.Add(Testo, Nothing, Sub() RaiseEvent CommandClick(Me, New CommandEventArgs(Scelto)))
                    Next
                    e.Cancel = Strip.Items.Count = 0
                End Sub
            control.ContextMenuStrip = Strip
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
