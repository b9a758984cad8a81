' A plain stand-in for the Fluent.Ribbon control library, which NuGet doesn't serve here. It
' holds only the types and members that the program uses, each built on the nearest WPF control.

''' <summary>
''' The main window.
''' </summary>
Public Class RibbonWindow
    Inherits Window
End Class

''' <summary>
''' The ribbon: one tab for each RibbonTabItem, and the Menu first among them.
''' </summary>
Public Class Ribbon
    Inherits TabControl

    Private MenuValue As Backstage

    Public Property Menu As Backstage
        Get
            Return MenuValue
        End Get
        Set(value As Backstage)
            MenuValue = value
            Items.Insert(0, value)
        End Set
    End Property
End Class

''' <summary>
''' The ribbon's menu: a tab that shows its BackstageTabControl.
''' </summary>
Public Class Backstage
    Inherits TabItem

    Public Sub New()
        Header = "Menu"
    End Sub
End Class

''' <summary>
''' The menu's Buttons and BackstageTabItems, one under another.
''' </summary>
Public Class BackstageTabControl
    Inherits ItemsControl
End Class

''' <summary>
''' A Header that shows or hides its content when clicked; while it is disabled, so is its content.
''' </summary>
Public Class BackstageTabItem
    Inherits Expander
End Class

''' <summary>
''' A ribbon tab whose groups stand side by side.
''' </summary>
<ContentProperty("Groups")>
Public Class RibbonTabItem
    Inherits TabItem

    Private ReadOnly Panel As New StackPanel With {.Orientation = Orientation.Horizontal}

    Public Sub New()
        Content = Panel
    End Sub

    Public ReadOnly Property Groups As UIElementCollection
        Get
            Return Panel.Children
        End Get
    End Property
End Class

''' <summary>
''' A group of the ribbon whose controls stand side by side under its Header.
''' </summary>
<ContentProperty("Items")>
Public Class RibbonGroupBox
    Inherits GroupBox

    Private ReadOnly Panel As New StackPanel With {.Orientation = Orientation.Horizontal}

    Public Sub New()
        Content = Panel
    End Sub

    Public ReadOnly Property Items As UIElementCollection
        Get
            Return Panel.Children
        End Get
    End Property
End Class

''' <summary>
''' A button whose Header is its text.
''' </summary>
Public Class Button
    Inherits System.Windows.Controls.Button

    Public Property Header As Object
        Get
            Return Content
        End Get
        Set(value As Object)
            Content = value
        End Set
    End Property
End Class
