' Stand-in for Add-in Express's AddinExpress.OL (forms embedded in Outlook's explorer and
' inspector windows), with only the members SollaNix (011) uses. A host program plays Outlook's
' part: ShowForm creates the item's form for a window from FormClassName and shows it, and the
' form's Raise methods fire its events as Outlook would.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace AddinExpress.OL

    ' Enums the add-in sets by number only carry no named values beyond the ones it names.
    Public Enum ADXOlCachingStrategy
        None = 0
    End Enum

    Public Enum ADXOlExplorerLayout
        Unknown = 0
    End Enum

    Public Enum ADXOlInspectorLayout
        Unknown = 0
    End Enum

    Public Enum ADXOlInspectorMode
        Unknown = 0
    End Enum

    <Flags> Public Enum ADXOlExplorerItemTypes
        olNone = 0
    End Enum

    <Flags> Public Enum ADXOlInspectorItemTypes
        olNone = 0
    End Enum

    Public Class ADXOlFormsManager
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Items As New List(Of ADXOlFormsCollectionItem)
        Public ReadOnly Property Owner As Object

        Public Sub SetOwner(owner As Object)
            _Owner = owner
        End Sub
    End Class

    ''' <summary>One kind of embedded form and where Outlook shows it.</summary>
    Public Class ADXOlFormsCollectionItem
        Inherits Component

        ' One form for each Outlook window that showed it; the window shown last is the current one.
        Private ReadOnly forms As New Dictionary(Of Object, ADXOlForm)
        Private window As Object = Me

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Cached As ADXOlCachingStrategy
        Public Property Enabled As Boolean = True
        Public Property ExplorerItemTypes As ADXOlExplorerItemTypes
        Public Property ExplorerLayout As ADXOlExplorerLayout
        Public Property InspectorItemTypes As ADXOlInspectorItemTypes
        Public Property InspectorLayout As ADXOlInspectorLayout
        Public Property InspectorMode As ADXOlInspectorMode
        Public Property FormClassName As String
        Public Property UseOfficeThemeForBackground As Boolean

        ''' <summary>The form shown for the current window, or Nothing.</summary>
        Public Function GetCurrentForm() As ADXOlForm
            Dim current As ADXOlForm = Nothing
            If forms.TryGetValue(window, current) AndAlso current.IsDisposed Then forms.Remove(window) : current = Nothing
            Return current
        End Function

        ''' <summary>Host side: the window (an inspector; Nothing for the explorer) opens, so its own form is created (once) and shown.</summary>
        Public Function ShowForm(Optional ByVal window As Object = Nothing) As ADXOlForm
            If Not Enabled Then Return Nothing
            Me.window = If(window, Me)
            Dim current As ADXOlForm = GetCurrentForm()
            If current Is Nothing Then
                Dim formType As Type = Nothing
                For Each a In AppDomain.CurrentDomain.GetAssemblies()
                    formType = a.GetType(FormClassName)
                    If formType IsNot Nothing Then Exit For
                Next
                If formType Is Nothing Then Throw New TypeLoadException(FormClassName)
                current = CType(Activator.CreateInstance(formType), ADXOlForm)
                forms(Me.window) = current
            End If
            current.RaiseADXBeforeFormShow()
            current.Show()
            Return current
        End Function

        ''' <summary>Host side: the window closes or switches away, so the form is hidden.</summary>
        Public Sub HideForm()
            Dim current As ADXOlForm = GetCurrentForm()
            If current Is Nothing Then Return
            current.Hide()
            current.RaiseADXAfterFormHide()
        End Sub
    End Class

    ''' <summary>A form embedded in an Outlook window.</summary>
    Public Class ADXOlForm
        Inherits Form

        Public Class ADXAfterFormHideEventArgs
            Inherits EventArgs
        End Class

        Public Event ADXBeforeFormShow()
        Public Event ADXSelectionChange()
        Public Event ADXAfterFormHide(sender As Object, e As ADXAfterFormHideEventArgs)

        Public Sub RaiseADXBeforeFormShow()
            RaiseEvent ADXBeforeFormShow()
        End Sub

        ''' <summary>The selection in the form's explorer window changed.</summary>
        Public Sub RaiseADXSelectionChange()
            RaiseEvent ADXSelectionChange()
        End Sub

        Public Sub RaiseADXAfterFormHide()
            RaiseEvent ADXAfterFormHide(Me, New ADXAfterFormHideEventArgs)
        End Sub
    End Class

End Namespace
