' Wraps Outlook interop objects (the session's stores, folder collections, folders, item
' collections and single items) in classes whose members can be called from any thread. Most
' members first call AssertMainThread(False). When that returns False, they pass a delegate to
' themselves and their arguments to olProxy.Invoke, raise error 5 if the proxy reports failure,
' and otherwise return the proxy's result, so the Outlook call only runs where the check passes.
' Outlook objects that come back are passed through WrapItem, which picks a wrapper by interface,
' so going from folder to Items to item stays inside wrappers. Each wrapper holds one COM
' reference and releases it in Dispose.
Imports Microsoft.Office.Interop.Outlook

Friend Class Outlook_Proxy

    ''' <summary>
    ''' Single dispatcher shared by every wrapper and by the shared methods at the end of the class.
    ''' Callers check the proxyFailed flag they passed in after Invoke returns, so Invoke reports
    ''' failure by setting that first argument, not through its return value.
    ''' </summary>
    Public Shared olProxy As New CrossThreadingDispatch(True)
    ''' <summary>
    ''' Delegate shapes for the three shared entry points at the end of the class. Each must match
    ''' its method's signature exactly, because the method passes AddressOf itself to
    ''' olProxy.Invoke.
    ''' </summary>
    Private Delegate Function _CreateItem(ByVal ItemType As Microsoft.Office.Interop.Outlook.OlItemType) As Outlook_Proxy.Outlook_Item
    Private Delegate Function _Explorers_Count() As Integer
    Private Delegate Function _GetDefaultFolder(ByVal FolderType As Microsoft.Office.Interop.Outlook.OlDefaultFolders, ByVal outlook_profile_name As String) As Outlook_Proxy.Outlook_Folder

    ''' <summary>
    ''' Wraps the session's Stores collection. Unlike the other wrappers, it is not built by
    ''' WrapItem from an object passed in; its constructor fetches the collection itself, through
    ''' the proxy when needed.
    ''' </summary>
    Public Class Outlook_Stores : Implements System.IDisposable

        ''' <summary>
        ''' Set only by New2. Count and DisplayName read it, and Dispose releases it.
        ''' </summary>
        Protected s As Microsoft.Office.Interop.Outlook.Stores = Nothing

        ''' <summary>
        ''' A constructor cannot be handed over as a delegate that returns a value, so the work
        ''' lives in New2 and is proxied as a function that returns Nothing.
        ''' </summary>
        Public Sub New()
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                ' Me is passed as the target, so the proxied New2 fills s on the instance being
                ' constructed rather than on some other object.
                olProxy.Invoke(proxyFailed, Me, New _New2(AddressOf New2))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
            Else
                New2()
            End If
        End Sub

        ''' <summary>
        ''' Gets the stores collection through the session. It then keeps in s the object that
        ''' UniqueObjectForIUnknown returns for the collection's IUnknown pointer, not the local
        ''' stores reference, so the session and stores locals can both be released before
        ''' returning.
        ''' </summary>
        Private Function New2() As Object
            Dim session As Microsoft.Office.Interop.Outlook.NameSpace = Globals.OlApp.Session
            Dim stores As Microsoft.Office.Interop.Outlook.Stores = session.Stores
            Dim ptr As IntPtr = Runtime.InteropServices.Marshal.GetIUnknownForObject(stores)
            Me.s = UniqueObjectForIUnknown(ptr)
            ' GetIUnknownForObject adds a reference to the pointer it returns; this Release
            ' balances it once s has been set.
            Runtime.InteropServices.Marshal.Release(ptr)
            ' The locals are released in the reverse order they were obtained. s is kept and
            ' released later by Dispose.
            stores.ReleaseComWrapper
            stores = Nothing
            session.ReleaseComWrapper
            session = Nothing
            Return Nothing
        End Function

#Region "IDisposable Support"
        Private disposedValue As Boolean = False        ' To detect redundant calls

        Private Delegate Function _Count() As Integer
        ''' <summary>
        ''' Dispatch pattern used by every proxied member: if AssertMainThread(False) returns False,
        ''' the same method is re-sent as a delegate, so the Outlook access below runs only in the
        ''' invocation where the check passes.
        ''' </summary>
        Public Function Count() As Integer
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Count(AddressOf Count))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                ' proxyResult is an Object. Returning it from an Integer function converts it at
                ' run time, so the proxied method's result must be convertible to the declared
                ' return type.
                Return proxyResult
            End If

            Dim res As Integer = Nothing

            res = s.Count

            Return res
        End Function

        Private Delegate Function _DisplayName(ByVal index As Integer) As String
        ''' <summary>
        ''' index is passed to s unchanged and follows Outlook's collection indexing, which starts
        ''' at 1, so valid values run from 1 to Count(). The same index is forwarded as-is to the
        ''' proxied call.
        ''' </summary>
        Public Function DisplayName(ByVal index As Integer) As String
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _DisplayName(AddressOf DisplayName), index)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As String = ""

            res = Me.s(index).DisplayName

            Return res
        End Function

        Private Delegate Function _New2() As Object

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Me.s.ReleaseComWrapper
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
    ''' <summary>
    ''' Wraps a Folders collection handed in by WrapItem. The instance owns that reference from then
    ''' on and releases it in Dispose.
    ''' </summary>
    Public Class Outlook_Folders : Implements System.IDisposable

        Protected f As Microsoft.Office.Interop.Outlook.Folders = Nothing

        Public Sub New(ByVal folders As Microsoft.Office.Interop.Outlook.Folders)
            Me.f = folders
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean = False        ' To detect redundant calls

        Private Delegate Function _GetFirst() As Outlook_Proxy.Outlook_Folder
        Private Delegate Function _GetNext() As Outlook_Proxy.Outlook_Folder
        Private Delegate Function _Count() As Integer
        Public Function Count() As Integer
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Count(AddressOf Count))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Integer = Nothing

            res = Me.f.Count

            Return res
        End Function

        ''' <summary>
        ''' GetFirst and GetNext walk the collection with the cursor Outlook keeps inside f, so a
        ''' loop calls GetFirst on an instance before any GetNext. Past the last folder, Outlook
        ''' returns Nothing, which WrapItem passes back as Nothing to end the loop.
        ''' </summary>
        Public Function GetFirst() As Outlook_Proxy.Outlook_Folder
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetFirst(AddressOf GetFirst))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Outlook_Proxy.Outlook_Folder = Nothing

            ' WrapItem returns Object. This assignment converts it to Outlook_Folder at run time,
            ' which works because WrapItem wraps a Folder as Outlook_Folder.
            res = Outlook_Proxy.WrapItem(Me.f.GetFirst)

            Return res
        End Function

        Public Function GetNext() As Outlook_Proxy.Outlook_Folder
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetNext(AddressOf GetNext))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Outlook_Proxy.Outlook_Folder = Nothing

            res = Outlook_Proxy.WrapItem(Me.f.GetNext)

            Return res
        End Function

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Me.f.ReleaseComWrapper
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
    ''' <summary>
    ''' Wraps one Outlook Folder. Each call that returns an Outlook object hands back a new wrapper,
    ''' built from a fresh reference, which the caller disposes separately from this folder.
    ''' </summary>
    Public Class Outlook_Folder : Implements System.IDisposable

        Protected f As Microsoft.Office.Interop.Outlook.Folder = Nothing

        Public Sub New(ByVal folder As Microsoft.Office.Interop.Outlook.Folder)
            Me.f = folder
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean = False        ' To detect redundant calls

        Private Delegate Function _FolderPath() As String
        Public Function FolderPath() As String
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _FolderPath(AddressOf FolderPath))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As String = Nothing

            res = f.FolderPath

            Return res
        End Function

        Private Delegate Function _Folders() As Outlook_Proxy.Outlook_Folders
        ''' <summary>
        ''' f.Folders is read on each call, so every call returns a new Outlook_Folders wrapper with
        ''' its own GetFirst/GetNext cursor.
        ''' </summary>
        Public Function Folders() As Outlook_Proxy.Outlook_Folders
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Folders(AddressOf Folders))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Outlook_Proxy.Outlook_Folders = Nothing

            res = Outlook_Proxy.WrapItem(Me.f.Folders)

            Return res
        End Function

        Private Delegate Function _Count() As Integer
        Public Function Count() As Integer
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Count(AddressOf Count))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Integer = Nothing

            ' Folder declares no Count member, so the count is taken from the folder's Items
            ' collection.
            res = Me.f.Items.Count

            Return res
        End Function

        Private Delegate Function _Restrict(ByVal sql As String) As Outlook_Proxy.Outlook_Items
        ''' <summary>
        ''' sql goes unchanged to Items.Restrict, so it must be a filter string Outlook accepts. The
        ''' filtered result is a new Items collection, wrapped as Outlook_Items.
        ''' </summary>
        Public Function Restrict(ByVal sql As String) As Outlook_Proxy.Outlook_Items
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Restrict(AddressOf Restrict), sql)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Outlook_Proxy.Outlook_Items = Nothing

            res = Outlook_Proxy.WrapItem(Me.f.Items.Restrict(sql))

            Return res
        End Function

        Private Delegate Function _Find(ByVal sql As String)
        ''' <summary>
        ''' Declared without As, so callers receive Object. The value is the first item matching
        ''' sql, wrapped by WrapItem as Outlook_Item or one of its subclasses, or Nothing when
        ''' Outlook finds no match.
        ''' </summary>
        Public Function Find(ByVal sql As String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Find(AddressOf Find), sql)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Outlook_Proxy.Outlook_Item = Nothing

            res = Outlook_Proxy.WrapItem(Me.f.Items.Find(sql))

            Return res
        End Function

        Private Delegate Function _AddUserDefinedProperty(ByVal prop_name As String)
        ''' <summary>
        ''' Adds a property definition named prop_name to the folder's UserDefinedProperties, always
        ''' with the text type. It returns Nothing and is used only for this side effect.
        ''' </summary>
        Public Function AddUserDefinedProperty(ByVal prop_name As String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _AddUserDefinedProperty(AddressOf AddUserDefinedProperty), prop_name)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.f.UserDefinedProperties.Add(Name:=prop_name, Type:=Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText)

            Return Nothing
        End Function

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Me.f.ReleaseComWrapper
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
    ''' <summary>
    ''' Wraps an Outlook Items collection, such as the one returned by Folder.Restrict, and gives
    ''' count, indexed access and a cursor walk.
    ''' </summary>
    Public Class Outlook_Items : Implements System.IDisposable

        Protected i As Microsoft.Office.Interop.Outlook.Items = Nothing

        Public Sub New(ByVal items As Microsoft.Office.Interop.Outlook.Items)
            Me.i = items
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean = False        ' To detect redundant calls

        Private Delegate Function _Count() As Integer
        Public Function Count() As Integer
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Count(AddressOf Count))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Integer = Nothing

            res = Me.i.Count

            Return res
        End Function

        Private Delegate Function _Item(ByVal index As Integer) As Outlook_Proxy.Outlook_Item
        ''' <summary>
        ''' index starts at 1, like other Outlook collections. The item at that position is wrapped
        ''' in the subclass that matches its type.
        ''' </summary>
        Public Function Item(ByVal index As Integer) As Outlook_Proxy.Outlook_Item
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Item(AddressOf Item), index)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Outlook_Proxy.Outlook_Item = Nothing

            res = Outlook_Proxy.WrapItem(Me.i(index))

            Return res
        End Function

        Private Delegate Function _GetFirst() As Outlook_Proxy.Outlook_Item
        ''' <summary>
        ''' Same cursor rules as Outlook_Folders. GetFirst restarts the walk on this Items object,
        ''' and GetNext moves it on and returns Nothing after the last item.
        ''' </summary>
        Public Function GetFirst() As Outlook_Proxy.Outlook_Item
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetFirst(AddressOf GetFirst))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Outlook_Proxy.Outlook_Item = Nothing

            res = Outlook_Proxy.WrapItem(Me.i.GetFirst)

            Return res
        End Function

        Private Delegate Function _GetNext() As Outlook_Proxy.Outlook_Item
        Public Function GetNext() As Outlook_Proxy.Outlook_Item
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetNext(AddressOf GetNext))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Outlook_Proxy.Outlook_Item = Nothing

            res = Outlook_Proxy.WrapItem(Me.i.GetNext)

            Return res
        End Function

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Me.i.ReleaseComWrapper
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
    ''' <summary>
    ''' Base wrapper for any Outlook item, held as a late-bound Object in i. Members read and write
    ''' i through late binding, so a member the underlying item type lacks fails only at run time.
    ''' WrapItem creates subclasses for appointments, tasks and contacts; any other item arrives as
    ''' this class.
    ''' </summary>
    Public Class Outlook_Item : Implements System.IDisposable

        ''' <summary>
        ''' Protected so the subclasses' properties can reach it, and typed Object so a single field
        ''' serves every kind of item.
        ''' </summary>
        Protected i As Object = Nothing

        Public Sub New(ByVal item As Object)
            Me.i = item
        End Sub

        Private Delegate Function _Item() As Object
        ''' <summary>
        ''' Hands out the raw COM object only when AssertMainThread(False) passes. On any other
        ''' thread it returns Nothing instead of proxying.
        ''' </summary>
        Public Function Item()
            If Not AssertMainThread(False) Then Return Nothing
            Return Me.i
        End Function

        Private Delegate Function _Class() As Microsoft.Office.Interop.Outlook.OlObjectClass
        Public Function [Class]() As Microsoft.Office.Interop.Outlook.OlObjectClass
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Class(AddressOf [Class]))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            ' The olApplication starting value never survives: it is replaced by the item's own
            ' Class, or an exception propagates if the late-bound read fails.
            Dim res As Microsoft.Office.Interop.Outlook.OlObjectClass = Microsoft.Office.Interop.Outlook.OlObjectClass.olApplication

            res = Me.i.Class

            Return res
        End Function

        Private Delegate Function _PropertyList() As DictionaryNoError(Of String, String)
        ''' <summary>
        ''' Builds a snapshot that maps each user property's name to its value as a string, using
        ''' Property_List. Because the result is a DictionaryNoError, looking up a name that is not
        ''' there gives Nothing instead of throwing.
        ''' </summary>
        Public Function PropertyList() As DictionaryNoError(Of String, String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _PropertyList(AddressOf PropertyList))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As DictionaryNoError(Of String, String) = Nothing
            res = Property_List(Me.i.UserProperties)

            Return res
        End Function

        ''' <summary>
        ''' Dictionary whose indexer tolerates missing keys. Reading an absent key returns the
        ''' default of V (Nothing for String) instead of raising KeyNotFoundException, and writing
        ''' adds or overwrites as Dictionary does. The indexer uses Shadows, so code that sees the
        ''' object as a plain Dictionary gets the throwing indexer.
        ''' </summary>
        Public Class DictionaryNoError(Of K, V)
            Inherits Dictionary(Of K, V)

            Public Sub New()
                MyBase.New
            End Sub
            Public Sub New(ByVal comparer As System.Collections.Generic.IEqualityComparer(Of K))
                MyBase.New(comparer)
            End Sub

            Default Public Shadows Property Item(ByVal key As K) As V
                Get
                    Dim v As V = Nothing

                    ' TryGetValue leaves v at its default when the key is absent, so its Boolean
                    ' result can be ignored. A Nothing key still throws ArgumentNullException
                    ' here.
                    MyBase.TryGetValue(key, v)

                    Return v
                End Get
                Set(ByVal value As V)
                    MyBase.Item(key) = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Example: a user property named A holding the Integer 5 becomes the entry "A" mapped to
        ''' "5". Duplicate names resolve as the existing comment below states.
        ''' </summary>
        Private Function Property_List(ByVal props As UserProperties) As DictionaryNoError(Of String, String)
            Dim res As DictionaryNoError(Of String, String) = New DictionaryNoError(Of String, String)

            ' Any other exception ends the loop quietly and returns the entries gathered so far, so
            ' the list may be partial. A name already in the dictionary keeps the later value.
            ' Each Value is turned into a String by implicit conversion, or by Convert.ToString
            ' when implicit conversion cannot handle it.
            Try
                For Each prop As UserProperty In props
                    Try
                        res(prop.Name) = prop.Value
                    Catch ex As InvalidCastException
                        res(prop.Name) = Convert.ToString(prop.Value)
                    End Try

                Next

            Catch

            End Try

            Return res
        End Function

        ''' <summary>
        ''' Default property, so item("Name") reads or writes a user property. The getter goes
        ''' through MAPIHelpers.Property_Value. The setter runs UserProperties.Add as text and then
        ''' assigns the value. Each direction is proxied separately.
        ''' </summary>
        Default Public Property PropertyValue(ByVal prop_name As String) As String
            Get
                Return GetPropertyValue(prop_name)
            End Get
            Set(value As String)
                SetPropertyValue(prop_name, value)
            End Set
        End Property

        Private Delegate Function _GetPropertyValue(ByVal prop_name As String) As String
        Private Function GetPropertyValue(ByVal prop_name As String) As String
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetPropertyValue(AddressOf GetPropertyValue), prop_name)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As String = Nothing
            res = MAPIHelpers.Property_Value(Me.i.UserProperties, prop_name)
            Return res
        End Function

        Private Delegate Function _AddProperty(ByVal prop_name As String)
        Private Function AddProperty(ByVal prop_name As String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _AddProperty(AddressOf AddProperty), prop_name)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.UserProperties.Add(prop_name, Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)

            Return Nothing
        End Function

        Private Delegate Function _SetPropertyValue(ByVal prop_name As String, ByVal prop_value As String)
        Private Function SetPropertyValue(ByVal prop_name As String, ByVal prop_value As String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _SetPropertyValue(AddressOf SetPropertyValue), prop_name, prop_value)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            ' Add runs before Item(prop_name) so that, for a new name, the lookup on the next line
            ' has a property to return. The third argument True asks Outlook to add the field to
            ' the folder as well.
            Me.i.UserProperties.Add(prop_name, Microsoft.Office.Interop.Outlook.OlUserPropertyType.olText, True)
            Me.i.UserProperties.Item(prop_name).Value = prop_value

            Return Nothing
        End Function

        ''' <summary>
        ''' The property is split into proxied getter and setter functions because AddressOf cannot
        ''' take a property accessor. Every public property below uses the same split.
        ''' </summary>
        Public Property Sensitivity As Microsoft.Office.Interop.Outlook.OlSensitivity
            Get
                Return GetSensitivity()
            End Get
            Set(value As Microsoft.Office.Interop.Outlook.OlSensitivity)
                SetSensitivity(value)
            End Set
        End Property

        Private Delegate Function _GetSensitivity() As Microsoft.Office.Interop.Outlook.OlSensitivity
        Private Function GetSensitivity() As Microsoft.Office.Interop.Outlook.OlSensitivity
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetSensitivity(AddressOf GetSensitivity))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Microsoft.Office.Interop.Outlook.OlSensitivity = Microsoft.Office.Interop.Outlook.OlSensitivity.olNormal

            res = Me.i.Sensitivity

            Return res
        End Function

        Private Delegate Function _SetSensitivity(ByVal value As Microsoft.Office.Interop.Outlook.OlSensitivity)
        Private Function SetSensitivity(ByVal value As Microsoft.Office.Interop.Outlook.OlSensitivity)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _SetSensitivity(AddressOf SetSensitivity), value)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.Sensitivity = value

            Return Nothing
        End Function

        Public ReadOnly Property CreationTime() As DateTime
            Get
                Return GetCreationTime()
            End Get
        End Property
        Private Delegate Function _GetCreationTime() As DateTime
        Private Function GetCreationTime() As DateTime
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetCreationTime(AddressOf GetCreationTime))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As DateTime = Nothing
            res = Me.i.CreationTime
            Return res
        End Function

        Public ReadOnly Property LastModificationTime() As DateTime
            Get
                Return GetLastModificationTime()
            End Get
        End Property
        Private Delegate Function _GetLastModificationTime() As DateTime
        Private Function GetLastModificationTime() As DateTime
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetLastModificationTime(AddressOf GetLastModificationTime))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As DateTime = Nothing
            res = Me.i.LastModificationTime
            Return res
        End Function


        Public ReadOnly Property Direction() As MailComposer.eMAIL_DIRECTION
            Get
                Return GetDirection()
            End Get
        End Property

        Private Delegate Function _GetDirection() As MailComposer.eMAIL_DIRECTION
        ''' <summary>
        ''' Direction is not read from the item directly. A MailComposer is built around the raw
        ''' item with both flags False, asked for its Direction, and then disposed. INCOMING is only
        ''' the starting value.
        ''' </summary>
        Private Function GetDirection() As MailComposer.eMAIL_DIRECTION
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetDirection(AddressOf GetDirection))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As MailComposer.eMAIL_DIRECTION = MailComposer.eMAIL_DIRECTION.INCOMING

            ' Using disposes the composer even when reading Direction throws, so no composer
            ' outlives this call.
            Using mc As MailComposer = New MailComposer(Me.i, False, False)
                res = mc.Direction
            End Using

            Return res

        End Function

        Public ReadOnly Property From() As String
            Get
                Return GetFrom()
            End Get
        End Property

        Private Delegate Function _GetFrom() As String
        ''' <summary>
        ''' Gets the sender the same way GetDirection does, through a short-lived MailComposer over
        ''' the raw item.
        ''' </summary>
        Private Function GetFrom() As String
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetFrom(AddressOf GetFrom))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As String = Nothing

            Using mc As MailComposer = New MailComposer(Me.i, False, False)
                res = mc.From
            End Using

            Return res

        End Function

        Private Delegate Function _Save()
        ''' <summary>
        ''' Save and Delete act directly on the underlying item and both return Nothing, so callers
        ''' use them only for the side effect.
        ''' </summary>
        Public Function Save()
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Save(AddressOf Save))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.Save()

            Return Nothing
        End Function

        Private Delegate Function _Delete()
        Public Function Delete()
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _Delete(AddressOf Delete))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.Delete()

            Return Nothing
        End Function

        Private Delegate Function _GlobalAppointmentID(ByVal includeStoreId As Boolean) As String
        ''' <summary>
        ''' With includeStoreId, the StoreID of the session's default store is put in front of the
        ''' item's ID with no separator; for example, "S1" and "G7" give "S1G7". The prefix always
        ''' comes from DefaultStore, whatever store holds the item. Outlook defines
        ''' GlobalAppointmentID on appointment items, so for other kinds of item the late-bound read
        ''' fails.
        ''' </summary>
        Public Function GlobalAppointmentID(Optional includeStoreId As Boolean = False) As String
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GlobalAppointmentID(AddressOf GlobalAppointmentID), includeStoreId)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As String = Nothing

            If includeStoreId Then
                res = Globals.OlApp.Session.DefaultStore.StoreID & Me.i.GlobalAppointmentID
            Else
                res = Me.i.GlobalAppointmentID
            End If

            Return res
        End Function

        Private Delegate Function _TagAndQueue(ByVal queueActivity As Boolean, ByVal setCategory As String)
        ''' <summary>
        ''' Picks the composer by item class. olReport items get a ReportMailComposer and every
        ''' other class gets a MailComposer; both receive the same two arguments. Me.Class() is
        ''' called directly here because this branch has already passed the thread check.
        ''' </summary>
        Public Function TagAndQueue(ByVal queueActivity As Boolean, ByVal setCategory As String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _TagAndQueue(AddressOf TagAndQueue), queueActivity, setCategory)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Select Case Me.Class()
                Case Microsoft.Office.Interop.Outlook.OlObjectClass.olReport
                    Using mc As ReportMailComposer = New ReportMailComposer(Me.i, False, False)
                        mc.TagAndQueue(queueActivity, setCategory)
                    End Using
                Case Else
                    Using mc As MailComposer = New MailComposer(Me.i, False, False)
                        mc.TagAndQueue(queueActivity, setCategory)
                    End Using
            End Select

            Return Nothing
        End Function


#Region "IDisposable Support"
        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Releases the held item once, guarded by disposedValue. The appointment, task and
            ' contact subclasses inherit this Dispose without changes.
            If Not Me.disposedValue Then
                If disposing Then
                End If

                Extensions.ReleaseComWrapper(Me.i)
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
    ''' <summary>
    ''' Adds appointment properties over the same late-bound field i. The constructor accepts only
    ''' an AppointmentItem, and WrapItem provides one when it chooses this class.
    ''' </summary>
    Public Class Outlook_AppointmentItem : Inherits Outlook_Item

        Public Sub New(ByVal item As Microsoft.Office.Interop.Outlook.AppointmentItem)
            MyBase.New(item)
        End Sub

        ''' <summary>
        ''' A read and a following write are two separate proxied calls, so nothing ties them
        ''' together as one step.
        ''' </summary>
        Public Property Start As DateTime
            Get
                Return GetStart
            End Get
            Set(value As DateTime)
                SetStart(value)
            End Set
        End Property
        Private Delegate Function _GetStart() As DateTime
        Private Function GetStart() As DateTime
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetStart(AddressOf GetStart))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As DateTime = Nothing
            res = Me.i.Start
            Return res
        End Function
        Private Delegate Function _SetStart(ByVal value As DateTime)
        Private Function SetStart(ByVal value As DateTime)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _SetStart(AddressOf SetStart), value)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.Start = value
            Return Nothing
        End Function

        Public Property Subject As String
            Get
                Return GetSubject
            End Get
            Set(value As String)
                SetSubject(value)
            End Set
        End Property
        Private Delegate Function _GetSubject() As String
        Private Function GetSubject() As String
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetSubject(AddressOf GetSubject))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As String = Nothing
            res = Me.i.Subject
            Return res
        End Function
        Private Delegate Function _SetSubject(ByVal value As String)
        Private Function SetSubject(ByVal value As String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _SetSubject(AddressOf SetSubject), value)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.Subject = value
            Return Nothing
        End Function


        Public Property Body As String
            Get
                Return GetBody
            End Get
            Set(value As String)
                SetBody(value)
            End Set
        End Property
        Private Delegate Function _GetBody() As String
        Private Function GetBody() As String
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetBody(AddressOf GetBody))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As String = Nothing
            res = Me.i.Body
            Return res
        End Function
        Private Delegate Function _SetBody(ByVal value As String)
        Private Function SetBody(ByVal value As String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _SetBody(AddressOf SetBody), value)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.Body = value
            Return Nothing
        End Function

        Public Property ReminderSet As Boolean
            Get
                Return GetReminderSet
            End Get
            Set(value As Boolean)
                SetReminderSet(value)
            End Set
        End Property
        Private Delegate Function _GetReminderSet() As Boolean
        Private Function GetReminderSet() As Boolean
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetReminderSet(AddressOf GetReminderSet))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Boolean = False
            res = Me.i.ReminderSet
            Return res
        End Function
        Private Delegate Function _SetReminderSet(ByVal value As Boolean)
        Private Function SetReminderSet(ByVal value As Boolean)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _SetReminderSet(AddressOf SetReminderSet), value)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.ReminderSet = value
            Return Nothing
        End Function


        Public Property Location As String
            Get
                Return GetLocation
            End Get
            Set(value As String)
                SetLocation(value)
            End Set
        End Property
        Private Delegate Function _GetLocation() As String
        Private Function GetLocation() As String
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetLocation(AddressOf GetLocation))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As String = Nothing
            res = Me.i.Location
            Return res
        End Function
        Private Delegate Function _SetLocation(ByVal value As String)
        Private Function SetLocation(ByVal value As String)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _SetLocation(AddressOf SetLocation), value)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.Location = value
            Return Nothing
        End Function

        ''' <summary>
        ''' Outlook measures appointment Duration in minutes, so a value of 90 means an hour and a
        ''' half.
        ''' </summary>
        Public Property Duration As Integer
            Get
                Return GetDuration()
            End Get
            Set(value As Integer)
                SetDuration(value)
            End Set
        End Property
        Private Delegate Function _GetDuration() As Integer
        Private Function GetDuration() As Integer
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _GetDuration(AddressOf GetDuration))
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Dim res As Integer = Nothing
            res = Me.i.Duration
            Return res
        End Function
        Private Delegate Function _SetDuration(ByVal value As Integer)
        Private Function SetDuration(ByVal value As Integer)
            If Not AssertMainThread(False) Then
                Dim proxyFailed As Boolean = False
                Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Me, New _SetDuration(AddressOf SetDuration), value)
                If proxyFailed Then Err.Raise(5, , "Proxy Error")
                Return proxyResult
            End If

            Me.i.Duration = value
            Return Nothing
        End Function


    End Class
    ''' <summary>
    ''' Adds no members. It lets callers tell task items apart by type while behaving exactly like
    ''' Outlook_Item.
    ''' </summary>
    Public Class Outlook_TaskItem : Inherits Outlook_Item


        Public Sub New(ByVal item As Object)
            MyBase.New(item)
        End Sub

    End Class
    ''' <summary>
    ''' Same as Outlook_TaskItem, but for contact items.
    ''' </summary>
    Public Class Outlook_ContactItem : Inherits Outlook_Item


        Public Sub New(ByVal item As Object)
            MyBase.New(item)
        End Sub

    End Class


    ''' <summary>
    ''' Picks the wrapper by testing interfaces in order, and the first match wins. The result is
    ''' returned as Object, so each caller converts it to the type it expects. Nothing in gives
    ''' Nothing out, which is how GetNext and Find signal the end or no match. Example: an
    ''' appointment becomes Outlook_AppointmentItem, and a mail item matches none of the tests and
    ''' becomes a plain Outlook_Item.
    ''' </summary>
    Private Shared Function WrapItem(ByVal item As Object) As Object
        If item Is Nothing Then Return Nothing

        If TypeOf item Is Microsoft.Office.Interop.Outlook.Folders Then
            Return New Outlook_Proxy.Outlook_Folders(DirectCast(item, Microsoft.Office.Interop.Outlook.Folders))
        End If
        If TypeOf item Is Microsoft.Office.Interop.Outlook.Folder Then
            Return New Outlook_Proxy.Outlook_Folder(DirectCast(item, Microsoft.Office.Interop.Outlook.Folder))
        End If
        If TypeOf item Is Microsoft.Office.Interop.Outlook.Items Then
            Return New Outlook_Proxy.Outlook_Items(DirectCast(item, Microsoft.Office.Interop.Outlook.Items))
        End If
        If TypeOf item Is Microsoft.Office.Interop.Outlook.AppointmentItem Then
            Return New Outlook_Proxy.Outlook_AppointmentItem(DirectCast(item, Microsoft.Office.Interop.Outlook.AppointmentItem))
        End If
        If TypeOf item Is Microsoft.Office.Interop.Outlook.TaskItem Then
            Return New Outlook_Proxy.Outlook_TaskItem(item)
        End If
        If TypeOf item Is Microsoft.Office.Interop.Outlook.ContactItem Then
            Return New Outlook_Proxy.Outlook_ContactItem(item)
        End If
        Return New Outlook_Proxy.Outlook_Item(item)
    End Function

    ''' <summary>
    ''' Shared, so olProxy.Invoke receives Nothing as its target. The folder lookup, including how
    ''' outlook_profile_name is used, is left to MAPIHelpers.GetDefaultFolder, and its result goes
    ''' through WrapItem.
    ''' </summary>
    Public Shared Function GetDefaultFolder(ByVal FolderType As Microsoft.Office.Interop.Outlook.OlDefaultFolders, ByVal outlook_profile_name As String) As Outlook_Proxy.Outlook_Folder
        If Not AssertMainThread(False) Then
            Dim proxyFailed As Boolean = False
            Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Nothing, New _GetDefaultFolder(AddressOf GetDefaultFolder), FolderType, outlook_profile_name)
            If proxyFailed Then Err.Raise(5, , "Proxy Error")
            Return proxyResult
        End If

        Dim res As Outlook_Proxy.Outlook_Folder = Nothing

        Dim session As Microsoft.Office.Interop.Outlook.NameSpace = Globals.OlApp.Session

        res = Outlook_Proxy.WrapItem(MAPIHelpers.GetDefaultFolder(session, FolderType, outlook_profile_name))

        ' The session reference is released only after wrapping. The returned wrapper holds its
        ' own reference to the folder.
        session.ReleaseComWrapper
        session = Nothing

        Return res
    End Function

    ''' <summary>
    ''' Caches the explorer count in a Static local, which exists once for the whole program because
    ''' the method is Shared. The first positive count is returned on every later call without
    ''' asking Outlook again, while a count of 0 is not cached and is read again each call. The
    ''' proxied run stores into the same cnt, so after one successful read from any thread, later
    ''' callers return early.
    ''' </summary>
    Public Shared Function Explorers_Count() As Integer
        Static cnt As Integer = 0
        If cnt > 0 Then
            Return cnt
        End If

        If Not AssertMainThread(False) Then
            Dim proxyFailed As Boolean = False
            Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Nothing, New _Explorers_Count(AddressOf Explorers_Count))
            If proxyFailed Then Err.Raise(5, , "Proxy Error")
            Return proxyResult
        End If

        Dim e As Microsoft.Office.Interop.Outlook.Explorers = Globals.OlApp.Explorers

        cnt = e.Count()

        e.ReleaseComWrapper
        e = Nothing

        Return cnt
    End Function

    ''' <summary>
    ''' Creates a new item of ItemType and wraps it. For example, olAppointmentItem yields an
    ''' Outlook_AppointmentItem and olMailItem a plain Outlook_Item. Every item wrapper that
    ''' WrapItem can return derives from Outlook_Item, which matches the declared return type.
    ''' </summary>
    Public Shared Function CreateItem(ByVal ItemType As Microsoft.Office.Interop.Outlook.OlItemType) As Outlook_Proxy.Outlook_Item
        If Not AssertMainThread(False) Then
            Dim proxyFailed As Boolean = False
            Dim proxyResult As Object = olProxy.Invoke(proxyFailed, Nothing, New _CreateItem(AddressOf CreateItem), ItemType)
            If proxyFailed Then Err.Raise(5, , "Proxy Error")
            Return proxyResult
        End If

        Dim res As Outlook_Proxy.Outlook_Item = Nothing

        res = Outlook_Proxy.WrapItem(Globals.OlApp.CreateItem(ItemType))

        Return res
    End Function

End Class
