' Stand-in for Add-in Express's AddinExpress.MSO (the add-in base class, command bars, ribbon
' controls and Outlook application events), with only the members SollaNix (011) uses. Nothing
' is drawn: the controls keep their settings, and a host program plays Office's part by setting
' HostApplication and calling the Raise methods, which fire the events as Office would.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace AddinExpress.MSO

    ' Enums the add-in sets by number only carry no named values beyond the ones it names.
    <Flags> Public Enum ADXRibbons As Long
        None = 0
    End Enum

    <Flags> Public Enum ADXOlExplorerItemTypes
        None = 0
    End Enum

    <Flags> Public Enum ADXOlInspectorItemTypes
        None = 0
    End Enum

    Public Enum ADXOfficeHostApp
        Outlook = 4
    End Enum

    Public Enum ADXMsoButtonStyle
        msoButtonIcon = 1
    End Enum

    Public Enum ADXMsoButtonState
        adxMsoButtonUp = 0
        adxMsoButtonDown = -1
    End Enum

    Public Enum ADXRibbonXControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

    ''' <summary>The base of an add-in: the host sets HostApplication and raises start-up and shutdown.</summary>
    Public Class ADXAddinModule
        Inherits Component

        Public Property AddinName As String
        Public Property SupportedApps As ADXOfficeHostApp
        ''' <summary>The host's application object (Outlook.Application for Outlook).</summary>
        Public Property HostApplication As Object

        Public Event AddinStartupComplete(sender As Object, e As EventArgs)
        Public Event AddinBeginShutdown(sender As Object, e As EventArgs)

        Public Sub RaiseAddinStartupComplete()
            RaiseEvent AddinStartupComplete(Me, EventArgs.Empty)
        End Sub

        Public Sub RaiseAddinBeginShutdown()
            RaiseEvent AddinBeginShutdown(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>The ribbon control Office passes to a click handler.</summary>
    Public Interface IRibbonControl
        ReadOnly Property Id As String
    End Interface

    Friend Class RibbonControl
        Implements IRibbonControl
        Private ReadOnly _id As String
        Public Sub New(id As String)
            _id = id
        End Sub
        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return _id
            End Get
        End Property
    End Class

    ''' <summary>A component the designer creates into the module's container.</summary>
    Public MustInherit Class ADXComponent
        Inherits Component
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    ' ---- command bars (the classic toolbar and context menus) ----

    Public MustInherit Class ADXCommandBar
        Inherits ADXComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property CommandBarName As String
        Public Property CommandBarTag As String
        Public ReadOnly Property Controls As New List(Of ADXCommandBarControl)
        Public Property Temporary As Boolean
        Public Property UpdateCounter As Integer
    End Class

    Public Class ADXOlExplorerCommandBar
        Inherits ADXCommandBar
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property ItemTypes As ADXOlExplorerItemTypes
    End Class

    Public Class ADXContextMenu
        Inherits ADXCommandBar
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property SupportedApp As ADXOfficeHostApp
        Public Property SupportedApps As ADXOfficeHostApp
    End Class

    Public MustInherit Class ADXCommandBarControl
        Inherits ADXComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property BeginGroup As Boolean
        Public Property Caption As String
        Public Property ControlTag As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property TooltipText As String
        Public Property OlExplorerItemTypes As ADXOlExplorerItemTypes
        Public Property OlInspectorItemTypes As ADXOlInspectorItemTypes
        Public Property Temporary As Boolean
        Public Property UpdateCounter As Integer
    End Class

    Public Class ADXCommandBarButton
        Inherits ADXCommandBarControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property Image As Integer = -1
        Public Property ImageList As ImageList
        Public Property ImageTransparentColor As Color
        Public Property Style As ADXMsoButtonStyle
        Public Property State As ADXMsoButtonState

        Public Event Click(sender As Object)

        ''' <summary>A click on the button; a disabled or hidden button does not fire.</summary>
        Public Sub RaiseClick()
            If Enabled AndAlso Visible Then RaiseEvent Click(Me)
        End Sub
    End Class

    ''' <summary>A drop-down list; ListIndex counts from 1 (0 = nothing chosen), Items from 0.</summary>
    Public Class ADXCommandBarDropDownList
        Inherits ADXCommandBarControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property DropDownWidth As Integer
        Public Property Width As Integer
        Public ReadOnly Property Items As New List(Of String)
        Public Property ListIndex As Integer

        Public ReadOnly Property AsDropDownList As ADXCommandBarDropDownList
            Get
                Return Me
            End Get
        End Property

        Public Event Change(sender As Object)

        ''' <summary>The user picks entry listIndex (from 1).</summary>
        Public Sub RaiseChange(listIndex As Integer)
            If listIndex < 1 OrElse listIndex > Items.Count Then Throw New ArgumentOutOfRangeException(NameOf(listIndex))
            Me.ListIndex = listIndex
            If Enabled AndAlso Visible Then RaiseEvent Change(Me)
        End Sub
    End Class

    ' ---- ribbon ----

    Public MustInherit Class ADXRibbonControl
        Inherits ADXComponent
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property Id As String
        Public Property Caption As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property ShowCaption As Boolean = True
        Public Property ScreenTip As String
        Public Property Ribbons As ADXRibbons
        Public Property ImageTransparentColor As Color
    End Class

    Public MustInherit Class ADXRibbonContainer
        Inherits ADXRibbonControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public ReadOnly Property Controls As New List(Of ADXRibbonControl)
    End Class

    Public Class ADXRibbonTab
        Inherits ADXRibbonContainer
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property InsertBeforeIdMso As String
        ''' <summary>Whether the tab was last brought to the front.</summary>
        Public ReadOnly Property Active As Boolean

        Public Sub Activate()
            _Active = True
        End Sub
    End Class

    Public Class ADXRibbonGroup
        Inherits ADXRibbonContainer
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonContextMenu
        Inherits ADXRibbonContainer
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public ReadOnly Property ContextMenuNames As New List(Of String)
    End Class

    Public Class ADXRibbonButton
        Inherits ADXRibbonControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property IdMso As String
        Public Property Image As Integer = -1
        Public Property ImageList As ImageList
        Public Property ImageMso As String
        Public Property Size As ADXRibbonXControlSize
        Public Property ToggleButton As Boolean
        Public Property Pressed As Boolean

        Public Event OnClick(sender As Object, control As IRibbonControl, pressed As Boolean)

        ''' <summary>A click: a toggle button flips Pressed first, as Office does.</summary>
        Public Sub RaiseOnClick()
            If Not (Enabled AndAlso Visible) Then Return
            If ToggleButton Then Pressed = Not Pressed
            RaiseEvent OnClick(Me, New RibbonControl(Id), Pressed)
        End Sub
    End Class

    Public Class ADXRibbonCheckBox
        Inherits ADXRibbonControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Property Pressed As Boolean
    End Class

    Public Class ADXRibbonLabel
        Inherits ADXRibbonControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonSeparator
        Inherits ADXRibbonControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonItem
        Inherits ADXRibbonControl
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonDropDown
        Inherits ADXRibbonControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public ReadOnly Property Items As New List(Of ADXRibbonItem)
        Public Property SelectedItemIndex As Integer
        Public Property SizeString As String

        Public Event OnAction(sender As Object, control As IRibbonControl, selectedId As String, selectedIndex As Integer)

        ''' <summary>The user picks item index (from 0).</summary>
        Public Sub RaiseOnAction(index As Integer)
            SelectedItemIndex = index
            If Enabled AndAlso Visible Then RaiseEvent OnAction(Me, New RibbonControl(Id), Items(index).Id, index)
        End Sub
    End Class

    ''' <summary>Outlook application events.</summary>
    Public Class ADXOutlookAppEvents
        Inherits ADXComponent
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Event Quit(sender As Object, e As EventArgs)
        Public Event AttachmentContextMenuDisplay(sender As Object, commandBar As Object, target As Object)

        Public Sub RaiseQuit()
            RaiseEvent Quit(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Outlook shows the attachments' context menu; target is the AttachmentSelection.</summary>
        Public Sub RaiseAttachmentContextMenuDisplay(target As Object)
            RaiseEvent AttachmentContextMenuDisplay(Me, Nothing, target)
        End Sub
    End Class

End Namespace
