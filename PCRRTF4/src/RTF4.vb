' Edits one document in either of two back ends: Word, driven through late-bound COM automation
' with its main window embedded in this control, or a RichTextBox when Word is not detected or not
' chosen. Initialization detects Word through the program associated with .rtf files, reads the
' saved preference, and shows either the Picture2 host panel or RichTextBox1, with WordInstalled
' recording the outcome for every later branch. In Word mode, text enters through SetText as a
' temporary .doc that CreateWindow opens. It leaves through GetText, GetTextRTF and GetPlainText,
' which save the document to a temporary file and read it back. Timer1 polls to finish view setup
' and to apply queued highlight requests, and Dispatch_Message routes requests by action name.
' UserControl_Hide closes the document, detaches the Word window, may end the Word process, and
' then clears temporary files.
Imports System.Threading
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.ControlChars

<System.Runtime.InteropServices.ProgIdAttribute("RTF4_NET.RTF4")>
Partial Public Class RTF4
    Inherits System.Windows.Forms.UserControl

    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" _
        (ByVal hwnd As Integer, ByVal lpOperation As String,
        ByVal lpFile As String, ByVal lpParameters As Integer,
        ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Returns the foreground window as an Integer so Timer1_Tick can compare it with the handle
    ''' stored in Timer1.Tag and with wordhwnd.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="GetForegroundWindow", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetForegroundWindow() As Integer
    End Function

    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    ''' <summary>
    ''' Reparents a window. CreateWindow passes Picture2's handle to embed Word, and
    ''' UserControl_Hide passes 0 to give the window back to the desktop.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SetParent", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function SetParent(ByVal hWndChild As Integer, ByVal hWndNewParent As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="PostMessageA", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Public Shared Function PostMessage _
      (ByVal hwnd As IntPtr, ByVal wMsg As Integer,
      ByVal wParam As IntPtr, ByVal lParam As IntPtr) _
      As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SendMessage", SetLastError:=True, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Public Shared Function SendMessage _
        (ByVal hWnd As IntPtr, ByVal Msg As Integer,
        ByVal wParam As IntPtr, ByVal lParam As IntPtr) _
        As Integer
    End Function

    ''' <summary>
    ''' Together with GetWindowLong below, reads and rewrites the GWL_STYLE bits so Set_Window_Style
    ''' can strip the Word window's frame and buttons.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SetWindowLongA", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function SetWindowLong _
        (ByVal hwnd As Integer, ByVal nIndex As Integer,
        ByVal dwNewLong As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="GetWindowLongA", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetWindowLong _
        (ByVal hwnd As Integer, ByVal nIndex As Integer) _
        As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SetWindowPos", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function SetWindowPos _
        (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer,
        ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer,
        ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SetForegroundWindow", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function SetForegroundWindow(ByVal hwnd As Integer) As Integer
    End Function

    ''' <summary>
    ''' Fills wordprocid with the Word window's owning process ID, which API_Exit later uses to end
    ''' that process.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="GetWindowThreadProcessId", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetWindowThreadProcessId _
    (ByVal hWnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="EnableMenuItem", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function EnableMenuItem(ByVal hMenu As Integer, ByVal wIDEnableItem As Integer, ByVal wEnable As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="GetMenu", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetMenu(ByVal hwnd As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="ShowWindow", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function ShowWindow(ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
    End Function

    Private Declare Function SHGetPathFromIDList Lib "shell32" Alias "SHGetPathFromIDList" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer

    Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Integer

    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" _
    (ByVal lpClassName As String, ByVal lpWindowName As String) _
    As Integer

    ''' <summary>
    ''' Used with RemoveMenu in Set_Window_Style to empty the embedded window's system menu by
    ''' position.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="GetSystemMenu", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function GetSystemMenu _
    (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="RemoveMenu", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)>
    Private Shared Function RemoveMenu _
    (ByVal hmenu As Integer, ByVal nPosition As Integer,
    ByVal wFlags As Integer) As Integer
    End Function

    ''' <summary>
    ''' Carries mouse-up data in the older Short/Single form: a button code, a shift-key code and
    ''' the coordinates. The constructor copies its ByRef value arguments into fields, so later
    ''' changes to the caller's variables do not reach the instance.
    ''' </summary>
    <System.Runtime.InteropServices.ProgIdAttribute("MouseUpEventArgs_NET.MouseUpEventArgs")>
    Public NotInheritable Class MouseUpEventArgs
        Inherits EventArgs

        Public Button As Short
        Public Shift As Short
        Public X As Single
        Public Y As Single

        Public Sub New(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
            Me.Button = Button
            Me.Shift = Shift
            Me.X = X
            Me.Y = Y
        End Sub

    End Class

    ''' <summary>
    ''' Same layout as MouseUpEventArgs, for mouse movement.
    ''' </summary>
    <System.Runtime.InteropServices.ProgIdAttribute("MouseMoveEventArgs_NET.MouseMoveEventArgs")>
    Public NotInheritable Class MouseMoveEventArgs
        Inherits EventArgs

        Public Button As Short
        Public Shift As Short
        Public X As Single
        Public Y As Single

        Public Sub New(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
            Me.Button = Button
            Me.Shift = Shift
            Me.X = X
            Me.Y = Y
        End Sub

    End Class

    <System.Runtime.InteropServices.ProgIdAttribute("MouseDownEventArgs_NET.MouseDownEventArgs")>
    Public NotInheritable Class MouseDownEventArgs
        Inherits EventArgs

        Public Button As Short
        Public Shift As Short
        Public X As Single
        Public Y As Single

        Public Sub New(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
            Me.Button = Button
            Me.Shift = Shift
            Me.X = X
            Me.Y = Y
        End Sub

    End Class

    ''' <summary>
    ''' Holds a key code and a shift-key code as Shorts. KeyDownEventArgs below has the identical
    ''' shape, and KeyPressEventArgs carries only a character code.
    ''' </summary>
    <System.Runtime.InteropServices.ProgIdAttribute("KeyUpEventArgs_NET.KeyUpEventArgs")>
    Public NotInheritable Class KeyUpEventArgs
        Inherits EventArgs

        Public KeyCode As Short
        Public Shift As Short

        Public Sub New(ByRef KeyCode As Short, ByRef Shift As Short)
            Me.KeyCode = KeyCode
            Me.Shift = Shift
        End Sub

    End Class

    <System.Runtime.InteropServices.ProgIdAttribute("KeyPressEventArgs_NET.KeyPressEventArgs")>
    Public NotInheritable Class KeyPressEventArgs
        Inherits EventArgs

        Public KeyAscii As Short

        Public Sub New(ByRef KeyAscii As Short)
            Me.KeyAscii = KeyAscii
        End Sub

    End Class

    <System.Runtime.InteropServices.ProgIdAttribute("KeyDownEventArgs_NET.KeyDownEventArgs")>
    Public NotInheritable Class KeyDownEventArgs
        Inherits EventArgs

        Public KeyCode As Short
        Public Shift As Short

        Public Sub New(ByRef KeyCode As Short, ByRef Shift As Short)
            Me.KeyCode = KeyCode
            Me.Shift = Shift
        End Sub

    End Class

    ''' <summary>
    ''' Window-management values passed to ShowWindow, SetWindowPos, SetWindowLong and the menu
    ''' calls. They are combined by addition or Or into single flag arguments.
    ''' </summary>
    Const SW_HIDE = 0
    Const SW_SHOW = 5
    Public Const SW_SHOWNOACTIVATE = 4
    Const SWP_NOSIZE = &H1
    Const SWP_NOMOVE = &H2
    Const HWND_BOTTOM = 1
    Const HWND_TOPMOST = -1
    Const HWND_NOTOPMOST = -2
    Const SWP_NOZORDER = &H4
    ''' <summary>
    ''' The margin code's factor: 72 pt * 20 = 1440 twips.
    ''' </summary>
    Const TWIPS_PER_POINT = 20
    Const SWP_HIDEWINDOW = &H80
    Const SWP_NOACTIVATE = &H10
    Const SWP_SHOWWINDOW = &H40
    Const MF_DISABLED = &H2
    Const SWP_ASYNCWINDOWPOS = &H4000
    Const SW_SHOWNORMAL = 1
    Const SW_SHOWMINIMIZED = 2
    Const SW_SHOWMAXIMIZED = 3
    Const SW_RESTORE = 9
    ''' <summary>
    ''' Style index for GetWindowLong and SetWindowLong. The WS_ values after it are cleared from
    ''' that style word in Set_Window_Style.
    ''' </summary>
    Const GWL_STYLE = (-16)
    Const WS_POPUP = &H80000000
    Const WS_CHILD = &H40000000
    Const WS_CAPTION = &H800000
    Const WS_BORDER = &H800000
    Const WS_DLGFRAME = &H400000
    Const WS_THICKFRAME = &H40000
    Const WS_MAXIMIZEBOX = &H10000
    ''' <summary>
    ''' Written as EditFlags for the Word.Document classes in UserControl_Initialize.
    ''' </summary>
    Const FTA_OPENISSAFE = &H10000
    Const WS_MINIMIZEBOX = &H20000
    Const WS_SYSMENU = &H80000
    Const MF_BYPOSITION = &H400
    Const BIF_RETURNONLYFSDIRS = 1
    Const BIF_DONTGOBELOWDOMAIN = 2
    Const BIF_NEWDIALOGSTYLE = &H40
    Const BIF_BROWSEINCLUDFILES = &H4000
    Const MAX_PATH = 260
    Const WM_KEYUP = &H101
    Const WM_KEYDOWN = &H100
    Const WM_QUIT = &H12
    Public Const WM_CLOSE = &H10

    ''' <summary>
    ''' Chooses the back end for nearly every method. It becomes True only when detection finds Word
    ''' and the saved preference is "Y", and SetText can force it back to False.
    ''' </summary>
    Dim WordInstalled As Boolean
    Dim WordSet As String
    Dim MatchWholeWord As Boolean
    Dim DefaultTempDoc As String
    Dim DefaultTempRTF As String
    Dim DocumentType As String
    Dim FileBypass As String
    Dim HoldPos As Integer
    Dim holdfont As String
    Dim holdsize As String
    ''' <summary>
    ''' Along with several fields below, not read by the code in this class.
    ''' </summary>
    Dim spellhwnd As Integer
    Const m_def_InsertF = 0
    Const m_def_Value = 0
    Const m_def_ForeColor = 0
    Const m_def_Enabled = 0
    Dim m_InsertF As String
    Dim m_Value As String
    Dim m_ForeColor As Integer
    Dim m_Enabled As Boolean
    Dim m_Font As Font
    ''' <summary>
    ''' Requested Word view. A value of 0 means unset, so Get_View falls back to the saved setting
    ''' and then to 1. SetDocumentView writes it directly.
    ''' </summary>
    Dim m_viewtype As Integer
    Dim fname As String
    Dim HeaderSet As String
    ''' <summary>
    ''' Pending highlight request in the &lt;WORDS&gt;/&lt;MATCH&gt; format. Timer1_Tick consumes it
    ''' in Word mode.
    ''' </summary>
    Dim highlightwords As String
    ''' <summary>
    ''' When it holds "YES", the next Timer1 tick binds docwindow, applies the toolbar and view
    ''' settings, and then sets it to "NO".
    ''' </summary>
    Dim init As String
    Dim aboutblankdoc As String
    Dim docwindow
    Dim tempdoc As String
    Dim tempdoc2 As String
    Dim wordver As Integer
    ''' <summary>
    ''' Late-bound Word Application object created by CreateWindow. UserControl_Hide releases it by
    ''' setting it to Nothing.
    ''' </summary>
    Public owordapp
    Dim oworddoc
    Dim oWindow
    Dim Web1Document

    ''' <summary>
    ''' Handle of Word's top-level window, found by caption in GetWordHandle. A value of 0 means no
    ''' window was found, and UserControl_Hide then skips the Word shutdown steps.
    ''' </summary>
    Dim wordhwnd As Integer
    ''' <summary>
    ''' Per-index visibility flags that Save_Toolbars applies to Word command bars 0 through 32.
    ''' </summary>
    Dim toolbars(50) As Boolean
    ''' <summary>
    ''' Set by SetText when the incoming RTF carries \viewkind1. While it is True, Timer1_Tick does
    ''' not impose the stored view, so the document keeps its own.
    ''' </summary>
    Dim skipview As Boolean
    Dim m_HyperLink As String
    Dim ribbonoff As Boolean
    ''' <summary>
    ''' Set to 1 at shutdown. Both highlight loops check it after each word and stop once it is
    ''' above 0.
    ''' </summary>
    Dim exitcode As Integer
    Dim wordprocid As Integer

    ''' <summary>
    ''' State shared with the PageSet and Insert dialogs: margins in twips, the toolbar preference,
    ''' the cancel flag, the inserted field name and the language XML.
    ''' </summary>
    Public helper As New OCXHelper
    Public Opener
    Dim clipboardtext As String
    Public turnonribbon As Boolean
    Public wordversion As Integer

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' On Error Resume Next covers both calls below, so a failure in designer setup still lets
        ' UserControl_Initialize run.
        MyBase.New()
        On Error Resume Next
        InitializeComponent()
        UserControl_Initialize()
    End Sub

    Public Shadows Property ForeColor() As Integer
        Get
            On Error Resume Next
            ForeColor = m_ForeColor
        End Get
        Set(ByVal Value As Integer)
            On Error Resume Next
            m_ForeColor = Value
        End Set
    End Property

    Public Shadows Property Enabled() As Boolean
        Get
            On Error Resume Next
            Enabled = m_Enabled
        End Get
        Set(ByVal Value As Boolean)
            On Error Resume Next
            m_Enabled = Value
        End Set
    End Property

    Public Property HyperLink() As String
        Get
            On Error Resume Next
            HyperLink = m_HyperLink
        End Get
        Set(ByVal Value As String)
            On Error Resume Next
            m_HyperLink = Value
        End Set
    End Property

    Public Property MultiLine() As Boolean
        Get
            On Error Resume Next
            MultiLine = RichTextBox1.Multiline
        End Get
        Set(ByVal Value As Boolean)
            On Error Resume Next
            RichTextBox1.Multiline = Value
        End Set
    End Property

    Public Property InsertF() As String
        Get
            On Error Resume Next
            InsertF = m_InsertF
        End Get
        Set(ByVal Value As String)
            On Error Resume Next
            m_InsertF = Value
        End Set
    End Property

    ''' <summary>
    ''' In Word mode the getter returns "" and the setter is ignored. Word content is exchanged only
    ''' through SetText and the GetText family.
    ''' </summary>
    Public Property TextRTF() As String
        Get
            On Error Resume Next
            If WordInstalled = False Then
                TextRTF = RichTextBox1.Rtf
            Else
                TextRTF = ""
            End If
        End Get
        Set(ByVal Value As String)
            On Error Resume Next
            If WordInstalled = False Then
                RichTextBox1.Rtf = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposes the caret position as a string. The setter converts with SafeCint, and any
    ''' out-of-range value is discarded by the error handler.
    ''' </summary>
    Public Property SelStart() As String
        Get
            On Error Resume Next
            SelStart = CStr(RichTextBox1.SelectionStart)
        End Get
        Set(ByVal Value As String)
            On Error Resume Next
            RichTextBox1.SelectionStart = SafeCint(Value)
        End Set
    End Property

    Public Property SelLength() As String
        Get
            On Error Resume Next
            SelLength = CStr(RichTextBox1.SelectionLength)
        End Get
        Set(ByVal Value As String)
            On Error Resume Next
            RichTextBox1.SelectionLength = SafeCint(Value)
        End Set
    End Property

    Public Property SelRTF() As String
        Get
            On Error Resume Next
            SelRTF = RichTextBox1.SelectedRtf
        End Get
        Set(ByVal Value As String)
            On Error Resume Next
        End Set
    End Property

    ''' <summary>
    ''' CInt uses banker's rounding, so 100.5 becomes 100 and 101.5 becomes 102 before it reaches
    ''' RightMargin.
    ''' </summary>
    Public Property Rmargin() As Single
        Get
            On Error Resume Next
            Rmargin = RichTextBox1.RightMargin
        End Get
        Set(ByVal Value As Single)
            On Error Resume Next
            RichTextBox1.RightMargin = CInt(Value)
        End Set
    End Property

    Private Sub Check1_ClickEvent(eventSender As Object, eventArgs As EventArgs)
    End Sub


    ''' <summary>
    ''' Starts a blank document. In Word mode, CreateWindow("") adds a new document; in both modes
    ''' the remembered file name and the RichTextBox text are cleared.
    ''' </summary>
    Private Sub Command10_Click(eventSender As Object, eventArgs As EventArgs) Handles Command10.Click
        On Error Resume Next
        If WordInstalled = True Then
            CreateWindow("")
        End If
        fname = ""
        RichTextBox1.Text = ""
    End Sub

    ''' <summary>
    ''' Errors raised while the dialogs are prepared or shown jump to ErrHandler at the end, so the
    ''' routine ends without a message.
    ''' </summary>
    Private Sub Command11_Click(eventSender As Object, eventArgs As EventArgs) Handles Command11.Click
        On Error GoTo ErrHandler

        If WordInstalled = True Then
            CMDialog1Open.Title = "Open Word Document"
            CMDialog1Save.Title = "Open Word Document"
            CMDialog1Open.Filter = "Word Document (*.doc)|*.doc"
            CMDialog1Save.Filter = "Word Document (*.doc)|*.doc"
        Else
            CMDialog1Open.Title = "Open RTF Document"
            CMDialog1Save.Title = "Open RTF Document"
            CMDialog1Open.Filter = "RTF Document (*.rtf)|*.rtf"
            CMDialog1Save.Filter = "RTF Document (*.rtf)|*.rtf"
        End If
        ' Only the Open dialog is shown. The Save dialog's title and filter are set here but are
        ' overwritten by Command15 before it is used.
        If CMDialog1Open.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        '
        On Error Resume Next
        fname = CMDialog1Open.FileName

        Cursor.Current = Cursors.WaitCursor

        ' Word opens the chosen file through CreateWindow, which reuses the running Word instance
        ' when one exists. The RichTextBox loads the file directly.
        If WordInstalled = True Then
            CreateWindow(CMDialog1Open.FileName)

        Else
            RichTextBox1.LoadFile(fname)
        End If

        Cursor.Current = Cursors.Default
ErrHandler:
    End Sub

    Private Sub Command13_Click(eventSender As Object, eventArgs As EventArgs) Handles Command13.Click

        On Error Resume Next
        ' Printing in Word mode goes through the active document. A failure jumps to ErrHandler2,
        ' which only restores the cursor.
        If WordInstalled = True Then

            On Error GoTo ErrHandler2

            owordapp.ActiveDocument.PrintOut()
        Else
            ' In RTF mode a uniquely named copy is saved and opened with the desktop's opener.
            ' Expire_Temp_Files removes it after 90 minutes.
            ' The path goes to another program, so it is built with this system's separator.
            Dim pcrdoctmp As String = IO.Path.Combine(GetTempDir(), "pcrdoctmp")
            Dim pcrdoc As String = IO.Path.Combine(pcrdoctmp, EncodeGuid(GUIDGen()) & ".rtf")
            ' If the folder already exists, MkDir raises an error that Resume Next skips.
            MkDir(pcrdoctmp)
            RichTextBox1.SaveFile(pcrdoc)
            Shell("xdg-open """ & pcrdoc & """", AppWinStyle.NormalFocus)

        End If
ErrHandler2:
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Unlike the other handlers this one has no On Error statement. A failure while a dialog is
    ''' shown goes to the caller, while save failures are caught below and shown as a message.
    ''' </summary>
    Private Sub Command15_Click(eventSender As Object, eventArgs As EventArgs) Handles Command15.Click
        If WordInstalled = True Then
            CMDialog1Save.Title = "Save Word Document"
            CMDialog1Save.Filter = "Word Document (*.doc)|*.doc"
            If CMDialog1Save.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        Else
            CMDialog1Save.Title = "Save RTF Document"
            CMDialog1Save.Filter = "RTF Document (*.rtf)|*.rtf"
            If CMDialog1Save.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        Try
            Cursor.Current = Cursors.WaitCursor
            If WordInstalled = True Then
                ' Marks the document saved before SaveAs. Format code 6 is the same one GetText
                ' and SetText use for their temporary files.
                oworddoc.saved = True
                oworddoc.SaveAs(CMDialog1Save.FileName, 6)
            Else
                RichTextBox1.SaveFile(CMDialog1Save.FileName)
            End If

            Cursor.Current = Cursors.Default
        Catch ex As Exception
            MsgBox(Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Page setup converts Word's margins, which are in points, to twips for the dialog and
    ''' converts the results back. For example, 90 pt × 20 = 1800 twips, and 1800 / 20 = 90 pt.
    ''' </summary>
    Private Sub Command22_Click(eventSender As Object, eventArgs As EventArgs) Handles Command22.Click

        On Error Resume Next
        Cursor.Current = Cursors.WaitCursor

        helper.currentview = CInt(docwindow.view.type)
        helper.currentmarginleft = CInt(oworddoc.PageSetup.LeftMargin * TWIPS_PER_POINT)
        helper.currentmarginright = CInt(oworddoc.PageSetup.RightMargin * TWIPS_PER_POINT)
        helper.currentmargintop = CInt(oworddoc.PageSetup.TopMargin * TWIPS_PER_POINT)
        helper.currentmarginbottom = CInt(oworddoc.PageSetup.BottomMargin * TWIPS_PER_POINT)

        Dim tempform As New PageSet
        tempform.opener = Me
        tempform.helper = helper
        tempform.ShowDialog()

        ' When the dialog is cancelled, the document keeps its margins and view. Otherwise,
        ' Init_Command_Bars(True) hides every command bar and then re-shows the configured ones.
        If helper.cancelled = False Then
            Cursor.Current = Cursors.WaitCursor
            oworddoc.PageSetup.LeftMargin = helper.currentmarginleft / TWIPS_PER_POINT
            oworddoc.PageSetup.RightMargin = helper.currentmarginright / TWIPS_PER_POINT
            oworddoc.PageSetup.TopMargin = helper.currentmargintop / TWIPS_PER_POINT
            oworddoc.PageSetup.BottomMargin = helper.currentmarginbottom / TWIPS_PER_POINT
            docwindow.view.type = Val(helper.currentview)
            Init_Command_Bars(True)
        End If

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds, for each control that has a Caption, a fragment such as &lt;Save&gt;" &amp;
    ''' xlate("Save") &amp; "&lt;/Save&gt;, adding a quote, an ampersand, an underscore and a line
    ''' break after every 10th one. Controls without a Caption raise an error that Resume Next
    ''' skips, which leaves tempcont empty so they are passed over.
    ''' </summary>
    Private Sub Command23_Click()
        On Error Resume Next
        On Error Resume Next
        Dim cont As String = ""
        Dim tempcont As String
        Dim ocontrol
        cont = Chr(34)
        Dim ctr As Integer
        For Each ocontrol In Controls
            tempcont = ""
            tempcont = ocontrol.Caption
            If Len(tempcont) > 0 Then
                ctr = ctr + 1
                cont = cont & "<" & ocontrol.caption & ">" & Chr(34) & " & xlate(" & Chr(34) &
                    ocontrol.caption & Chr(34) & ") & " & Chr(34) & "</" & ocontrol.caption &
                    ">"
                If (ctr Mod 10 = 0) Then cont = cont & Chr(34) & " & _" & vbCrLf & Chr(34)
            End If
        Next
        cont = cont & Chr(34)
    End Sub

    ''' <summary>
    ''' Static locals keep their values between ticks. updateinprogress stops a slow highlight pass
    ''' from being re-entered when DoEvents lets another tick run inside it.
    ''' </summary>
    Private Sub Timer1_Tick(eventSender As Object, eventArgs As EventArgs) Handles Timer1.Tick

        On Error Resume Next
        Static lastworddoc As Boolean
        Static updateinprogress As Boolean = False
        Static timerbusy As Boolean = False
        Dim hold As String
        Dim saved As String
        Dim apstring As String
        Dim x As String
        Dim words() As String
        Dim kk As Integer

        If WordInstalled = True Then
            ' Timer1.Tag holds the foreground window recorded at initialization. Foreground is
            ' counted as "ours" when it is that window or the embedded Word window.
            If GetForegroundWindow() = Timer1.Tag Or GetForegroundWindow() = wordhwnd Then
                lastworddoc = True
            Else
                lastworddoc = False
            End If

            If init = "YES" Then
                docwindow = oworddoc.ActiveWindow
                '
                ShowHideToolbars()
                If skipview = False Then
                    docwindow.View.Type = Val(Get_View())
                    skipview = False
                End If
                DoEvents()
                init = "NO"
            End If
        End If
        If Len(highlightwords) > 0 And updateinprogress = False Then
            updateinprogress = True
            ' Reading saved as a string doubles as a probe. If oworddoc cannot answer, saved stays
            ' empty and the queued request is left in place for a later tick.
            saved = oworddoc.saved
            If Len(saved) > 0 Then
                apstring = highlightwords
                highlightwords = ""
                ' A request such as <WORDS>sales;project=manager</WORDS><MATCH>1</MATCH> yields
                ' the search terms "sales" and "project manager", matched as whole words.
                ' Semicolons separate terms and "=" stands for a space.
                x = ParseXML("WORDS", apstring)
                MatchWholeWord = CBool(Val(ParseXML("MATCH", apstring)))

                words = Split(x, ";")
                For kk = LBound(words) To UBound(words)
                    If Len(words(kk)) > 0 Then
                        hold = Replace(words(kk), "=", " ")
                        Call Show_HighLight(hold)
                    End If
                    ' Leaving here during shutdown skips the reset below, so updateinprogress
                    ' stays True and no later tick highlights again.
                    If exitcode > 0 Then Exit Sub
                Next

                ' Collapses the selection so the last match found is not left selected.
                oworddoc.Application.selection.collapse()
            End If
            ' updateinprogress is cleared once the request is handled, so later requests are
            ' taken on a following tick.
            updateinprogress = False
        End If
    End Sub

    ''' <summary>
    ''' Synchronous RTF-mode counterpart of the highlighting in Timer1_Tick. It uses the same
    ''' request format, sets MatchWholeWord the same way, and marks each term through
    ''' Show_HighLight.
    ''' </summary>
    Sub Highlight_RTF(words As String)
        Dim thewords() As String
        Dim holdw As String
        Dim kk As Integer

        Dim xx As String = ParseXML("WORDS", words)
        MatchWholeWord = CBool(Val(ParseXML("MATCH", words)))

        thewords = Split(xx, ";")

        For kk = LBound(thewords) To UBound(thewords)
            If Len(thewords(kk)) > 0 Then
                holdw = Replace(thewords(kk), "=", " ")

                Call Show_HighLight(holdw)
            End If
            If exitcode > 0 Then Exit For
        Next

    End Sub

    ''' <summary>
    ''' Shutdown order matters. exitcode is set first so running highlight loops stop. Word's UI
    ''' settings are restored before the document closes, and the document count is read while this
    ''' document is still open.
    ''' </summary>
    Private Sub UserControl_Hide()

        On Error Resume Next

        exitcode = 1
        oworddoc.saved = True

        Dim wordcount As Integer

        If wordhwnd <> 0 Then
            Call Reset_Word_Settings()
            wordcount = owordapp.documents.Count
            oworddoc.saved = True

            oworddoc.Close()
        End If

        Timer1.Enabled = False

        If wordhwnd <> 0 Then

            ' When this was Word's only document, Word is hidden, detached and its process ended.
            ' Otherwise it is detached and made visible again so its other documents stay usable.
            If wordcount < 2 Then
                owordapp.visible = False

                '
                ' Remove the word window from the object
                '
                Call SetParent(wordhwnd, 0)
                ' SWP_NOZORDER makes SetWindowPos ignore the HWND_NOTOPMOST argument, so the call
                ' only moves, sizes and hides the window asynchronously.
                Call SetWindowPos(wordhwnd, HWND_NOTOPMOST, 80, 80, 800, 700, SWP_ASYNCWINDOWPOS + SWP_HIDEWINDOW + SWP_NOZORDER)

                ' Marking the Normal template saved before the process ends keeps Word from
                ' holding on a save prompt.
                owordapp.NormalTemplate.Saved = True

                API_Exit()
            Else
                owordapp.Visible = False
                Call SetParent(wordhwnd, 0)
                Call SetWindowPos(wordhwnd, HWND_NOTOPMOST, 80, 80, 8000, 700, SWP_ASYNCWINDOWPOS + SWP_HIDEWINDOW + SWP_NOZORDER)
                owordapp.NormalTemplate.Saved = True
                owordapp.Visible = True

            End If

            owordapp = Nothing

        End If

        Call Expire_Temp_Files()
        Call Expire_Temp_Files2()

        DoEvents()
        Thread.Sleep(100)
    End Sub

    ''' <summary>
    ''' Ends Word by the process ID captured in CreateWindow. If the ID is 0 or the process has
    ''' already gone, GetProcessById fails, and Resume Next then skips Kill as well.
    ''' </summary>
    Sub API_Exit()

        On Error Resume Next
        Dim oproc As Process = Process.GetProcessById(wordprocid)

        'word process

        oproc.Kill()

    End Sub

    ''' <summary>
    ''' Puts Word's rulers, formatting and standard bars back. The ribbon is toggled only when its
    ''' height is on the wrong side of 140 for helper.showtoolbars, so the two preference values
    ''' leave it in opposite states.
    ''' </summary>
    Sub Reset_Word_Settings()
        On Error Resume Next
        oworddoc.ActiveWindow.DisplayRulers = True
        owordapp.CommandBars("formatting").Visible = True
        owordapp.CommandBars("standard").Visible = True

        If helper.showtoolbars = 1 Then
            If owordapp.CommandBars.Item("Ribbon").Height >= 140 Then
                owordapp.ActiveWindow.ToggleRibbon()
            End If
        Else
            If owordapp.CommandBars.Item("Ribbon").Height < 140 Then
                owordapp.ActiveWindow.ToggleRibbon()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates the ~pcrtemp working folder and loads default field labels into Additional.Fields
    ''' slots 0 through 32. AddItem and additemlist can overwrite these, and Clear empties them.
    ''' </summary>
    Private Sub UserControl_Initialize()
        On Error Resume Next
        Dim usewordedit As String

        MkDir(GetTempDir() & "\~pcrtemp")

        Additional.Fields(0) = "Name: Print_Date"
        Additional.Fields(1) = "Name: First_Name"
        Additional.Fields(2) = "Name: Last_Name"
        Additional.Fields(3) = "Name: Middle_Init"
        Additional.Fields(4) = "Name: Address"
        Additional.Fields(5) = "Name: Address2"
        Additional.Fields(6) = "Name: City"
        Additional.Fields(7) = "Name: State"
        Additional.Fields(8) = "Name: Zip"
        Additional.Fields(9) = "Name: Title"
        Additional.Fields(10) = "Name: Salute"
        Additional.Fields(11) = "Name: Home_Phone"
        Additional.Fields(12) = "Name: Fax_Phone"
        Additional.Fields(13) = "Name: Work_Phone"
        Additional.Fields(14) = "Name: Pager_Phone"
        Additional.Fields(15) = "Name: Identification"
        Additional.Fields(16) = "Name: Current_Salary"
        Additional.Fields(17) = "Name: Desired_Salary"
        Additional.Fields(18) = "Name: School"
        Additional.Fields(19) = "Name: Degree_Type"
        Additional.Fields(20) = "Name: Grad_Year"
        Additional.Fields(21) = "Name: Email_Address"
        Additional.Fields(22) = "Name: Current_User"
        Additional.Fields(23) = "Name: User_Name"
        Additional.Fields(24) = "Company: Company_Name"
        Additional.Fields(25) = "Company: Company_Address_1"
        Additional.Fields(26) = "Company: Company_Address_2"
        Additional.Fields(27) = "Company: Company_City"
        Additional.Fields(28) = "Company: Company_State"
        Additional.Fields(29) = "Company: Company_Zip"
        Additional.Fields(30) = "Company: Company_Phone"
        Additional.Fields(31) = "Company: Company_Fax"
        Additional.Fields(32) = "Company: Company_Email"

        ' WordInstalled ends True only when detection succeeds and the saved UseWord value is "Y".
        Call CheckForWord()

        If WordInstalled = False Then
            Check1.Visible = False
        End If

        usewordedit = GetSetting("PCRecruiter", "Settings", "UseWord")
        If usewordedit = "Y" Then
            Check1.Checked = True
            Picture2.Visible = True
            RichTextBox1.Visible = False
        Else
            WordInstalled = False
            Check1.Checked = False
            Picture2.Visible = False
            RichTextBox1.Visible = True
        End If
        '
        If WordInstalled = True Then
            RichTextBox1.Visible = False
        Else
            RichTextBox1.Visible = True
        End If
        '
        If WordInstalled = True Then
            Picture2.Visible = True
            RichTextBox1.Visible = False
        Else
            Picture2.Visible = False
            RichTextBox1.Visible = True
        End If
        '
        Timer1.Tag = GetForegroundWindow()
        ' -1 marks HoldPos as unset.
        HoldPos = -1

        On Error Resume Next
        ' These machine-wide class registrations need write access to HKEY_LOCAL_MACHINE. When
        ' access is refused, Resume Next skips the writes.
        SetKeyValueLong(HKEY_LOCAL_MACHINE, "SOFTWARE\Classes\Word.Document.8", "EditFlags", FTA_OPENISSAFE)
        SetKeyValueLong(HKEY_LOCAL_MACHINE, "SOFTWARE\Classes\Word.Document.8", "BrowserFlags", 0)
        SetKeyValueLong(HKEY_LOCAL_MACHINE, "SOFTWARE\Classes\Word.Document", "EditFlags", FTA_OPENISSAFE)
        SetKeyValueLong(HKEY_LOCAL_MACHINE, "SOFTWARE\Classes\Word.Document", "BrowserFlags", 0)
        '
        helper.defaultmarginleft = CInt(GetSetting("PCRecruiter", "Settings", "MarginLeft", "1440"))
        ' Margins are stored in twips, and 1440 twips is one inch. A non-numeric stored value
        ' makes CInt fail, so the helper field keeps its previous value.
        helper.defaultmarginright = CInt(GetSetting("PCRecruiter", "Settings", "MarginRight", "1440"))
        helper.defaultmargintop = CInt(GetSetting("PCRecruiter", "Settings", "MarginTop", "1440"))
        helper.defaultmarginbottom = CInt(GetSetting("PCRecruiter", "Settings", "MarginBottom", "1440"))
        helper.forcemargins = CInt(GetSetting("PCRecruiter", "Settings", "ForceMargins", "0"))
        helper.showtoolbars = SafeCint(GetSetting("PCRecruiter", "Settings", "Toolbars", "0"))

        Call Expire_Temp_Files()

    End Sub
    Private Sub RTF4_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
    End Sub


    Private Sub RTF4_MouseDown(eventSender As Object, eventArgs As MouseEventArgs) Handles Me.MouseDown
        On Error Resume Next
        ' Integer division turns the MouseButtons flags into small codes: Left &H100000 becomes 1,
        ' Right 2, Middle 4. Keys.Shift &H10000 becomes 1, Control 2, Alt 4.
        Dim button As Short = eventArgs.Button \ &H100000
        Dim shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim x As Single = eventArgs.X
        Dim y As Single = eventArgs.Y
    End Sub

    Private Sub RTF4_Resize(eventSender As Object, eventArgs As EventArgs) Handles Me.Resize

        Call Resize_All()

    End Sub

    ''' <summary>
    ''' Places the RichTextBox, Picture2 and the Shield overlay on the same rectangle below
    ''' Picture1, 4 px in from each edge. For example, a 600×400 control with a 30 px Picture1 gives
    ''' top 34, width 592 and height 362.
    ''' </summary>
    Sub Resize_All(Optional ByVal wordwindow As Boolean = True)
        RichTextBox1.Top = Picture1.Height + 4
        RichTextBox1.Height = Me.Height - Picture1.Height - 8
        RichTextBox1.Left = 4
        RichTextBox1.Width = Me.Width - 8

        Picture2.Top = Picture1.Height + 4
        Picture2.Left = 4
        Picture2.Width = Me.Width - 8
        Picture2.Height = Me.Height - Picture1.Height - 8

        Dim screenheight As Integer = My.Computer.Screen.WorkingArea.Height
        Dim holder As Integer = Picture2.Height
        '
        Shield.Top = Picture2.Top
        Shield.Left = Picture2.Left
        Shield.Width = Picture2.Width
        Shield.Height = Picture2.Height

        ' Passing False updates only the panels and leaves the embedded Word window as it is.
        If wordwindow = True Then
            Call Resize_Word_Window()
        End If
    End Sub

    Private Sub UserControl_Terminate()

        Call UserControl_Hide()

    End Sub

    ''' <summary>
    ''' Detects Word by writing a small .rtf file and asking which program opens it. A path
    ''' containing "winword" in any case means Word is available.
    ''' </summary>
    Sub CheckForWord()

        On Error Resume Next

        Dim holdfullpath As String

        My.Computer.FileSystem.WriteAllText(GetTempDir() & "\" & "talvinor.rtf", "This document can be deleted.", False)
        DoEvents()
        holdfullpath = Space(255)
        ' The 255-space buffer receives the program path. If the lookup fails, the buffer stays
        ' blank and the check below reports False.
        FindExecutable(GetTempDir() & "\talvinor.rtf", "c:\", holdfullpath)

        If InStr(1, holdfullpath, "winword", CompareMethod.Text) = 0 Then
            WordInstalled = False
        Else
            WordInstalled = True
        End If

    End Sub

    ''' <summary>
    ''' Builds a one-paragraph Arial RTF document with the default margins appended. Each margin is
    ''' cut to its first four characters, so 1440 stays "1440" while 12000 becomes "1200".
    ''' </summary>
    Function Get_Empty() As String

        On Error Resume Next

        Get_Empty = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}\viewkind4\uc1\pard\f0\fs20\par" _
                         & "\margl" & Strings.Left(helper.defaultmarginleft, 4) _
                         & "\margr" & Strings.Left(helper.defaultmarginright, 4) _
                         & "\margt" & Strings.Left(helper.defaultmargintop, 4) _
                         & "\margb" & Strings.Left(helper.defaultmarginbottom, 4) & "}"

    End Function


    ''' <summary>
    ''' In Word mode, saves the document to a uniquely named temp .doc with format 6 and returns the
    ''' raw file contents. Timer1 is paused meanwhile so a tick cannot touch the document during the
    ''' save.
    ''' </summary>
    Function GetText() As String
        Dim data As String = ""
        Dim tempdoc As String
        On Error Resume Next
        Cursor.Current = Cursors.AppStarting


        If WordInstalled = True Then
            '
            ' Lots of times when we were converting we would lose some data, so I decided to use .dot as the 
            ' standard and we lost it again.
            ' Back to no-conversion again, delays of 6 minutes is ridiculous, .dot is just as bad.
            '
            Timer1.Enabled = False

            MkDir(GetTempDir() & "\~pcrtemp\")
            tempdoc = GetTempDir() & "\~pcrtemp\" & EncodeGuid(GUIDGen()) & ".doc"
            oworddoc.saved = True
            oworddoc.SaveFormat = 6
            oworddoc.SaveAs(tempdoc, 6)

            Read_File_Shared(tempdoc, data)

            Timer1.Enabled = True
            Return data
        Else
            Return RichTextBox1.Rtf()
        End If
        Cursor.Current = Cursors.Default
    End Function
    '
    ' When a get text rtf is called, we can do the assumption that the text will start with a {\rtf.
    ' If it does not we want to make sure the user does not lose any data, we will add a rtf header.
    '
    Function GetTextRTF() As String

        ' Returns the document followed by "#!#!#!" and its plain text, trimmed. For example, RTF
        ' R with text "Hello" gives R#!#!#!Hello. Word mode reads the saved temp file, and RTF
        ' mode uses the RichTextBox directly.
        Dim temp As String
        Dim tempdoc As String
        Dim hold As String = ""

        On Error Resume Next
        Cursor.Current = Cursors.AppStarting
        '
        If WordInstalled = True Then
            '
            temp = ""
            Timer1.Enabled = False
            tempdoc = GetTempDir() & "\~pcrtemp\" & EncodeGuid(GUIDGen()) & ".doc"
            oworddoc.saved = True
            oworddoc.SaveFormat = 6
            oworddoc.SaveAs(tempdoc, 6)
            '
            oworddoc.saved = True
            ' The plain-text part in Word mode comes from RTFToText applied to the saved file's
            ' contents.
            Read_File_Shared(tempdoc, hold)
            ' 
            hold = Trim(hold & "#!#!#!" & RTFToText(hold))
            Timer1.Enabled = True
            Return hold
        Else
            temp = Trim(RichTextBox1.Rtf & "#!#!#!" & RichTextBox1.Text)
            Cursor.Current = Cursors.Default
            '
            Return temp
            '
        End If

    End Function

    ''' <summary>
    ''' Same save-and-read path as GetText, but the result is passed through RTFToText.
    ''' </summary>
    Public Function GetPlainText() As String

        On Error Resume Next

        Dim cont As String = ""
        Dim tempdoc As String
        Cursor.Current = Cursors.AppStarting

        If WordInstalled = True Then
            Timer1.Enabled = False
            tempdoc = GetTempDir() & "\~pcrtemp\" & EncodeGuid(GUIDGen()) & ".doc"
            oworddoc.saved = True
            oworddoc.SaveAs(tempdoc, 6)
            Read_File_Shared(tempdoc, cont)

            Timer1.Enabled = True
            Return RTFToText(cont)
        Else
            Return RTFToText(RichTextBox1.Rtf)
        End If
        Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' The RichTextBox is always loaded first, so it holds the text even when Word is used. Passing
    ''' wordoff "Y" switches to RTF mode and hides the Word controls for the rest of this control's
    ''' life.
    ''' </summary>
    Sub SetText(ByRef New_TextRTF As String, Optional ByRef wordoff As String = "N")
        On Error Resume Next
        RichTextBox1.Rtf = New_TextRTF
        tempdoc = GetTempDir() & "\~pcrtemp\" & EncodeGuid(GUIDGen()) & ".doc"
        tempdoc2 = GetTempDir() & "\~pcrtemp\" & EncodeGuid(GUIDGen()) & "A.doc"

        If wordoff = "Y" Then
            WordInstalled = False
            RichTextBox1.Visible = True
            Check1.Visible = False
            Picture2.Visible = False
            Exit Sub
        End If

        If WordInstalled = True Then
            Dim pos As Integer
            ' A payload of the form ||BB||<base64>!#!#!#<trailer> is cut at the trailer marker.
            ' The part after the 6-character prefix is base64-decoded and decompressed back to
            ' document text.
            If Strings.Left(New_TextRTF, 6) = "||BB||" Then
                pos = InStr(1, New_TextRTF, "!#!#!#", CompareMethod.Text)
                If pos > 0 Then New_TextRTF = Strings.Left(New_TextRTF, pos - 1)
                New_TextRTF = DecompressString(DecodeBase64(Mid(New_TextRTF, 7)), False)
            Else
                If InStr(1, New_TextRTF, "\viewkind1", CompareMethod.Text) > 0 Then skipview = True
                If Len(New_TextRTF) > 5 Then
                    New_TextRTF = New_TextRTF
                End If
            End If
            ' Input shorter than 5 characters is replaced by Get_Empty's template, so Word always
            ' receives a well-formed file.
            If Len(New_TextRTF) < 5 Then New_TextRTF = Get_Empty()
            Call Write_File(tempdoc, New_TextRTF, enumfilemode.binarymode)

            Call CreateWindow(tempdoc)
        Else
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Empties ~pcrtemp in two passes. The first clears file attributes and deletes files; the
    ''' second empties each subfolder one level down and removes it, skipping the "." and ".."
    ''' entries.
    ''' </summary>
    Sub Kill_Files()

        On Error Resume Next
        Dim holder As String

        ' Including the ReadOnly, Hidden and System attributes makes Dir list those files too, and
        ' SetAttr Normal lets Kill delete them.
        holder = Dir(GetTempDir() & "\~pcrtemp\*.*", Attributes:=FileAttribute.ReadOnly + FileAttribute.Hidden + FileAttribute.System)

        If Len(holder) = 0 Then
            Exit Sub
        End If

        Do While Len(holder) > 0

            SetAttr(GetTempDir() & "\~pcrtemp\" & holder, FileAttribute.Normal)
            Kill(GetTempDir() & "\~pcrtemp\" & holder)

            holder = Dir()

            DoEvents()
        Loop
        holder = Dir(GetTempDir() & "\~pcrtemp\*.*", FileAttribute.Directory)
        If Len(holder) = 0 Then
            Exit Sub
        End If
        Do While Len(holder) > 0
            If Strings.Left(holder, 1) = "." Then GoTo SkipThisDir
            SetAttr(GetTempDir() & "\~pcrtemp\" & holder, FileAttribute.Normal)
            Kill(GetTempDir() & "\~pcrtemp\" & holder & "\*.*")
            RmDir(GetTempDir() & "\~pcrtemp\" & holder)

SkipThisDir:
            holder = Dir()

            DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Word mode writes stext to a temp file and inserts it as the first header of section 1,
    ''' replacing that header's contents, then switches the view. RTF mode inserts the text at the
    ''' caret. Both modes set HeaderOn, which makes Set_View stop saving views.
    ''' </summary>
    Sub setheader(ByRef stext As String)

        On Error Resume Next
        Dim starttimer As Double
        Dim holder As String

        Dim tempfileheader As String
        Dim filenum As Integer

        If WordInstalled = True Then

            starttimer = Timer_Ticks()
            holder = ""
            ' The wait is bounded: the loop exits once Timer_Ticks has advanced more than 90 from
            ' its start.
            Do While Len(holder) = 0
                holder = wordversion
                Application.DoEvents()
                Thread.Sleep(2)
                If Timer_Ticks() - starttimer > 90 Then
                    Exit Do
                End If
                DoEvents()
            Loop
            '
            tempfileheader = GetTempDir() & "\~pcrtemp\" & EncodeGuid(GUIDGen()) & "xx.doc"
            filenum = FreeFile()
            FileOpen(filenum, tempfileheader, OpenMode.Output, , OpenShare.Shared)

            ' Print writes the text without adding a line break.
            Print(filenum, stext)
            FileClose(filenum)
            '
            ' insert the word doc containing the header information
            oworddoc.sections(1).Headers(1).range.Delete()
            Call oworddoc.sections(1).Headers(1).range.insertfile(tempfileheader)

            oworddoc.Application.ActiveWindow.View.Type = 3
            WordSet = "RESET"
            HeaderSet = "Y"

        Else
            RichTextBox1.SelectedText = stext
        End If

        Additional.HeaderOn = "Y"

    End Sub

    ''' <summary>
    ''' Writes one field label by index and shows the Command19 insert button. An index outside
    ''' Fields raises an error that Resume Next skips.
    ''' </summary>
    Sub AddItem(ByRef sItem As String, ByRef sIndex As Integer)

        On Error Resume Next
        Additional.Fields(sIndex) = sItem
        Command19.Visible = True

    End Sub
    '
    Sub additemlist(ByVal Item As String)

        ' Splits on "||" into consecutive slots from 0, so "A||B" fills Fields(0) with "A" and
        ' Fields(1) with "B". There is no error handler, so more items than Fields can hold raises
        ' an error to the caller.
        Dim theitems() As String
        Dim kk As Integer

        Command19.Visible = True

        theitems = Split(Item, "||")

        For kk = LBound(theitems) To UBound(theitems)
            Additional.Fields(kk) = theitems(kk)
        Next

    End Sub

    Sub Clear()

        On Error Resume Next
        Array.Clear(Additional.Fields, 0, Additional.Fields.Length)

    End Sub

    ''' <summary>
    ''' Persists the view for later Get_View calls unless a header has been set through setheader.
    ''' </summary>
    Sub Set_View(ByRef currentview As String)

        On Error Resume Next
        If Additional.HeaderOn = "Y" Then Exit Sub
        SaveSetting("PCRecruiter", "Settings", "View", currentview)

    End Sub

    ''' <summary>
    ''' Saves the open Word document, hides the assistant, shows the rulers, applies the toolbar
    ''' preference and restarts Timer1. The docname argument is not read.
    ''' </summary>
    Sub OpenDocument(ByRef docname As String)

        On Error Resume Next
        Dim tempdoc As String
        Dim aboutblank As String


        tempdoc = GetTempDir() & "\~pcrtemp\" & EncodeGuid(GUIDGen()) & ".doc"
        aboutblank = GetTempDir() & "\~pcrtemp\" & EncodeGuid(GUIDGen()) & ".doc"
        Application.DoEvents()
        oworddoc.Save()
        Application.DoEvents()

        oworddoc.Application.Assistant.Visible = False
        oworddoc.Application.ActiveWindow.DisplayRulers = True
        ShowHideToolbars()
        Timer1.Enabled = True
        Application.DoEvents()
        Application.DoEvents()
        Cursor.Current = Cursors.Default

    End Sub


    Private Sub Show_HighLight(ByRef word As String)
        '
        'Find With the new RTB control, the optional
        'parameters are Nothing, which is
        'an error in .Net, and you need one of the
        'pre-defined enumerations. This sample
        'causes a whole word, case insensitive
        'search to be done.
        '
        On Error GoTo Err_Handler
        Dim result As Integer
        Dim point As Integer
        Dim appool As Object
        Dim sw As Boolean

        ' The branch follows WordInstalled.
        sw = WordInstalled
        ' RTF branch: each search starts one character after the previous hit, and the loop ends
        ' when Find returns -1. In "sales resales", a plain search for "sales" marks positions 0
        ' and 8, while a whole-word search marks only 0.
        If sw = False Then
            point = 0
            result = 1

            Do While result >= 0

                If MatchWholeWord = True Then
                    result = RichTextBox1.Find(word, point, RichTextBoxFinds.WholeWord)
                Else
                    result = RichTextBox1.Find(word, point, RichTextBoxFinds.None)
                End If
                point = result + 1

                If result > -1 Then
                    ' The match is selected only to paint it yellow. The selection is then
                    ' collapsed back to its start.
                    RichTextBox1.SelectionStart = result
                    RichTextBox1.SelectionLength = Len(word)
                    RichTextBox1.SelectionBackColor = Color.Yellow
                    RichTextBox1.SelectionStart = result
                    RichTextBox1.SelectionLength = 0
                End If

                DoEvents()

            Loop

        ElseIf sw = True Then

            appool = oworddoc.Application
            ' Clear all formatting from the Find and Replace dialog boxes
            appool.Options.DefaultHighlightColorIndex = 7
            ' Word branch: the search is set up with Format on and a highlight replacement. The
            ' first Execute runs that setup across the document, and the second searches for the
            ' word again, moving Word's selection to a match.
            appool.selection.Find.ClearFormatting()
            appool.selection.Find.Replacement.ClearFormatting()
            appool.selection.Find.Replacement.Highlight = True
            appool.selection.Find.Text = word
            appool.selection.Find.Forward = True
            appool.selection.Find.Wrap = 1
            appool.selection.Find.Format = True
            appool.selection.Find.MatchCase = False
            appool.selection.Find.MatchWholeWord = IIf(MatchWholeWord = True, True, False)
            appool.selection.Find.MatchWildcards = False
            appool.selection.Find.MatchSoundsLike = False
            appool.selection.Find.MatchAllWordForms = False
            appool.selection.Find.Execute(Replace:=2)
            appool.selection.Find.Execute(word)

        End If
        '
        Exit Sub
        '
Err_Handler:
        MsgBox(Err.Description)

    End Sub


    '
    Function ParseXML(ByRef FieldName As String, ByRef apstring As String, Optional ByRef UseIfMissing As Object = Nothing) As String
        '
        On Error Resume Next

        ' Returns the text between the first <FieldName> and the first </FieldName> after it,
        ' compared case-insensitively. For MATCH in <WORDS>a</WORDS><MATCH>1</MATCH>, pp1 is 17,
        ' the text starts at 17+5+2 = 24, pp2 is 25, and the length is 25-17-5-2 = 1, giving "1".
        Dim hold As String
        Dim pp1 As Integer
        Dim pp2 As Integer


        pp1 = InStr(1, apstring, "<" & FieldName & ">", CompareMethod.Text)
        If pp1 = 0 Then
            GoTo NotThere
        End If

        pp2 = InStr(pp1, apstring, "</" & FieldName & ">", CompareMethod.Text)
        If pp2 = 0 Then GoTo NotThere
        hold = Mid(apstring, pp1 + Len(FieldName) + 2, pp2 - pp1 - Len(FieldName) - 2)
        ParseXML = hold
        Exit Function

NotThere:
        ' A missing opening or closing tag yields UseIfMissing, or "" when none was given.
        ParseXML = IIf(IsNothing(UseIfMissing), "", UseIfMissing)
    End Function


    Function Highlight(ByRef words As String) As String

        On Error Resume Next
        'Called from TALVINOR to start the Highlighting Process
        highlightwords = words

        ' The request is always queued for Timer1. In RTF mode it is also applied at once, and the
        ' result is always "".
        If WordInstalled = False Then
            Call Highlight_RTF(words)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Delegates to the shared SetLanguage. Because the function never assigns a result, it returns
    ''' False.
    ''' </summary>
    Function SetLanguage(ByRef langXML As String) As Boolean

        'can deal with spanish,danish,german,dutch,french,swedish and italian
        modShared.SetLanguage(langXML, Me)

    End Function

    Sub ShowHideToolbars()

        On Error Resume Next
        ' A toolbar preference of 1 keeps Word's bars as they are. Any other value goes through
        ' Hide_Command_Bars.
        If helper.showtoolbars = 1 Then
            Exit Sub
        End If
        Hide_Command_Bars()

    End Sub

    Sub Hide_Command_Bars()

    End Sub

    Sub Kill_Till_Its_Gone(ByRef killdoc As String)

        On Error Resume Next
        'Kill the file provided until it's gone
        Dim counter As Integer
        ' Tries up to 50 times, 100 ms apart, for roughly 5 seconds. When the file is gone,
        ' FileDateTime fails, exists stays "" and the routine returns.
        For counter = 1 To 50
            Dim exists As String = ""
            exists = FileSystem.FileDateTime(killdoc)
            If Len(exists) = 0 Then Exit Sub
            Kill(killdoc)
            Application.DoEvents()
            Thread.Sleep(100)
        Next
    End Sub
    ''' <summary>
    ''' Returns a unique .htm file name built from a new GUID, with no folder.
    ''' </summary>
    Function Get_About_Blank() As String
        On Error Resume Next
        Get_About_Blank = EncodeGuid(GUIDGen()) & ".htm"
    End Function

    Sub Expire_Temp_Files()
        On Error Resume Next
        'delete temp files over 1.5 hours old
        Dim expiretime As Double
        Dim holder As String
        Dim filedate As Date
        Dim pcrdoctmp As String
        '
        pcrdoctmp = GetTempDir() & "\pcrdoctmp"
        '
        expiretime = 1.5 / 24  '(hoursold / hoursinday)
        ' Ages are compared in OLE Automation days. 1.5/24 = 0.0625, so a file last written 100
        ' minutes ago (0.069) is deleted while one from 80 minutes ago (0.056) is kept.
        holder = FileSystem.Dir(pcrdoctmp & "\" & "*.*")
        Dim kounter As Integer = 1
        Do

            If Len(holder) = 0 Then Exit Sub
            filedate = FileDateTime(pcrdoctmp & "\" & holder)
            If (Now.ToOADate - filedate.ToOADate) > expiretime Then

                FileSystem.SetAttr(pcrdoctmp & "\" & holder, FileAttribute.Normal)
                Kill(pcrdoctmp & "\" & holder)

            End If
            holder = FileSystem.Dir()
            DoEvents()
            ' Stops after 200 directory entries, so a larger folder is handled over several calls.
            kounter = kounter + 1
        Loop Until kounter > 200
    End Sub

    Sub Expire_Temp_Files2()
        On Error Resume Next
        'delete the temporary documents
        Dim holder As String
        Dim filedate As Date
        Dim pcrdoctmp As String
        '
        pcrdoctmp = GetTempDir() & "\~pcrtemp"
        '
        holder = FileSystem.Dir(pcrdoctmp & "\" & "*.doc")
        ' Every .doc in ~pcrtemp is deleted whatever its age, up to 200 per call. Files Word still
        ' holds open fail to delete, and Resume Next skips them.
        Dim kounter As Integer = 1
        Do

            If Len(holder) = 0 Then Exit Sub
            filedate = FileDateTime(pcrdoctmp & "\" & holder)
            FileSystem.SetAttr(pcrdoctmp & "\" & holder, FileAttribute.Normal)
            Kill(pcrdoctmp & "\" & holder)
            holder = FileSystem.Dir()
            DoEvents()
            kounter = kounter + 1
        Loop Until kounter > 200
    End Sub

    Private Sub RTF4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' The insert-field button is shown only when InsertF holds text.
        If Len(m_InsertF) > 0 Then
            Command19.Visible = True
        Else
            Command19.Visible = False
        End If
    End Sub

    Private Sub Check1_CheckedChanged(sender As Object, e As EventArgs) Handles Check1.CheckedChanged
        On Error Resume Next
        ' Only the saved preference changes here. UserControl_Initialize reads it when the control
        ' is next created.
        If Check1.Checked = True Then
            SaveSetting("PCRecruiter", "Settings", "UseWord", "Y")
        Else
            SaveSetting("PCRecruiter", "Settings", "UseWord", "N")
        End If
    End Sub


    Private Sub Command21_Enter(sender As Object, e As EventArgs)

    End Sub


    ''' <summary>
    ''' Shows the Insert dialog through the shared helper and inserts the chosen name in double
    ''' brackets at the caret of whichever editor is active. For example, "First_Name" becomes
    ''' [[First_Name]].
    ''' </summary>
    Private Sub Command19_Click(sender As Object, e As EventArgs) Handles Command19.Click
        On Error Resume Next
        Dim tempform As Insert

        Cursor.Current = Cursors.WaitCursor
        tempform = New Insert
        tempform.helper = helper
        tempform.ShowDialog()
        Call tempform.Close()
        RichTextBox1.Focus()
        If Len(helper.droptext) > 0 Then
            If WordInstalled = True Then
                oworddoc.Application.selection.TypeText("[[" & helper.droptext & "]]")
            Else
                RichTextBox1.SelectedText = "[[" & helper.droptext & "]]"
            End If
        End If

    End Sub

    Private Sub Check1_MouseUp(sender As Object, e As MouseEventArgs) Handles Check1.MouseUp
        '
        Dim holder As String
        Dim justify As Boolean
        holder = "This setting will take effect next time you view a document."
        '
        justify = False
        MsgBox(XLate(holder, justify, "", 0, ""), MsgBoxStyle.Information, "PCRecruiter")

    End Sub
    '
    '
    Sub Save_Toolbars()
        ' Applies toolbars(0) through toolbars(32) to Word's command bars by index. Indexes Word
        ' rejects are skipped by Resume Next.
        Dim counter As Integer

        On Error Resume Next
        '
        counter = 0
Try_Again:

        owordapp.CommandBars(counter).Visible = toolbars(counter)
        DoEvents()
        counter = counter + 1
        If counter <= 32 Then GoTo Try_Again

    End Sub
    '
    Sub DoEvents()
        ' Shadows the VB DoEvents so every loop in this class pumps WinForms messages, keeping the
        ' UI and Timer1 responsive during long operations.
        Application.DoEvents()

    End Sub
    '
    '   Initialize the OCX
    '
    Private Sub CreateWindow(Filename As String, Optional loadingmessage As String = "")

        ' Timer1 stays off until setup finishes so a tick cannot act on a half-built document. The
        ' Shield overlay shows a loading message while Word starts.
        On Error Resume Next
        Timer1.Enabled = False

        Call Init_Inputbox_Positions()

        If Len(loadingmessage) = 0 Then
            Label2.Text = XLate("Loading Microsoft Word...", False, "", 0, "")
        Else
            Label2.Text = loadingmessage
        End If
        Shield.Visible = True

        DoEvents()

        ' When a Word window or application object already exists, it is reused: only the current
        ' document is closed and a new one is opened below.
        If IsWindow(wordhwnd) <> 0 Or LCase(TypeName(owordapp)) = "object" Then
            Timer1.Enabled = False
            oworddoc.saved = True

            oworddoc.Close()
        Else
            owordapp = CreateObject("word.application", "")
            If Err.Number > 0 Then
                MsgBox(Err.Description)
            End If

            wordversion = owordapp.version
            owordapp.NormalTemplate.Saved = True

            owordapp.DisplayAlerts = 0
            ' A distinctive caption is set before the lookup so FindWindow can locate this
            ' instance. It is blanked again afterwards.
            owordapp.caption = "Microsoft Word Editor"
            wordhwnd = GetWordHandle()
            GetWindowThreadProcessId(wordhwnd, wordprocid)

            owordapp.Visible = False
            owordapp.caption = " "

        End If

        If Len(Filename) = 0 Then
            oworddoc = owordapp.documents.Add
            oworddoc.saved = True
        Else
            ' If Open fails, oworddoc is Nothing and a blank document is added instead, so later
            ' steps always have a document.
            oworddoc = owordapp.documents.Open(Filename, False, False, False)
            If oworddoc Is Nothing Then
                oworddoc = owordapp.documents.Add
                oworddoc.saved = True
            End If
        End If
        '
        If IsWindow(wordhwnd) <> 0 And LCase(TypeName(owordapp)) <> "object" Then
            ' Embeds Word in Picture2 at 50×50, strips its frame in between, and repeats the
            ' placement after the style change. Resize_All later sizes it to the panel.
            SetParent(wordhwnd, CInt(Picture2.Handle))
            SetWindowPos(wordhwnd, HWND_NOTOPMOST, 0, 0, 50, 50, SWP_NOZORDER Or SWP_NOACTIVATE)
            Call Set_Window_Style()
            SetWindowPos(wordhwnd, HWND_NOTOPMOST, 0, 0, 50, 50, SWP_NOZORDER Or SWP_NOACTIVATE)
            owordapp.Visible = True

        End If

        '
        If helper.forcemargins = 1 Then Call Apply_Margins()
        'and set the view for the oworddoc

        Call Get_View()
        ' Sets zoom to 100 for panes 1 to 3 and stamps the Author property before the final layout
        ' and command-bar setup.
        owordapp.ActiveDocument.ActiveWindow.caption = " "
        oworddoc.ActiveWindow.DisplayRulers = False
        oworddoc.ActiveWindow.ActivePane.Zooms(1).Percentage = 100
        oworddoc.ActiveWindow.ActivePane.Zooms(2).Percentage = 100

        oworddoc.ActiveWindow.ActivePane.Zooms(3).Percentage = 100
        oworddoc.BuiltInDocumentProperties("Author") = "PCrecruiter"

        oWindow = owordapp.ActiveWindow
        Call Resize_All()
        Call Init_Command_Bars()
        Timer1.Enabled = True
        Shield.Visible = False
    End Sub

    Sub Resize_Word_Window()

        If wordhwnd > 0 AndAlso owordapp IsNot Nothing Then
            ' WindowState is forced to 0 before the size is applied.
            If owordapp.windowstate <> 0 Then
                owordapp.windowstate = 0
            End If
            ' This call only moves the window to (1,0).
            Call SetWindowPos(wordhwnd, HWND_NOTOPMOST, 1, 0, 0, 0, SWP_NOSIZE Or SWP_NOZORDER Or SWP_NOACTIVATE)
            ' This call only sizes the window to the
            ' panel, 2 px narrower than Picture2.
            Call SetWindowPos(wordhwnd, HWND_NOTOPMOST, 0, 0, Picture2.Width - 2, Picture2.Height, SWP_NOMOVE Or SWP_NOZORDER Or SWP_NOACTIVATE)
        End If

    End Sub

    Sub Set_Window_Style()

        Dim hMenu As Integer
        Dim counter As Integer
        '
        hMenu = GetSystemMenu(wordhwnd, 0)
        ' Removes system-menu entries by position from 8 down to 0. Going downward keeps each
        ' remaining item's position unchanged while earlier ones are deleted.
        For counter = 8 To 0 Step -1
            RemoveMenu(hMenu, counter, MF_BYPOSITION)
        Next
        '
        Dim appStyle As Integer
        ' Clears the border, frame, minimize, maximize and system-menu bits so the embedded window
        ' shows no frame of its own.
        appStyle = GetWindowLong(wordhwnd, GWL_STYLE)
        appStyle = appStyle And Not WS_BORDER
        appStyle = appStyle And Not WS_DLGFRAME
        appStyle = appStyle And Not WS_THICKFRAME
        appStyle = appStyle And Not WS_MAXIMIZEBOX
        appStyle = appStyle And Not WS_MINIMIZEBOX
        appStyle = appStyle And Not WS_SYSMENU
        SetWindowLong(wordhwnd, GWL_STYLE, appStyle)
    End Sub

    '
    ' Get the handle of the word window.
    '
    Function GetWordHandle() As Integer


        ' Tries three exact window titles in order and returns the first match, or 0 when none
        ' matches.
        Dim returnhandle As Integer = 0

        If returnhandle = 0 Then returnhandle = FindWindow(Nothing, "Microsoft Word Editor")
        If returnhandle = 0 Then returnhandle = FindWindow(Nothing, "Microsoft Word")
        If returnhandle = 0 Then returnhandle = FindWindow(Nothing, "Microsoft Word non-commercial use")
        GetWordHandle = returnhandle

    End Function
    '
    '   Intialize the command toolbar icons
    '
    Sub Init_Command_Bars(Optional clearall As Boolean = False)
        ' Reads a "|"-separated list of toolbar names. For example, "Standard|Ribbon" shows
        ' Standard in Word versions below 12 and sets turnonribbon. A list of 5 characters or
        ' fewer is ignored.
        On Error Resume Next
        Dim cmdcaptions As String
        Dim toolbarNames() As String
        Dim j As Integer
        Dim x As Integer

        turnonribbon = False

        cmdcaptions = GetSetting("PCRecruiter", "Settings", "ToolbarItems")

        If wordversion < 12 Then
            owordapp.CommandBars("formatting").Visible = False
            owordapp.CommandBars("standard").Visible = False
        End If
        '
        If clearall = True And wordversion < 12 Then
            j = owordapp.commandbars.count
            For x = 1 To j
                owordapp.CommandBars(x).Visible = False
                DoEvents()
            Next x
        End If

        If Len(cmdcaptions) > 5 Then
            toolbarNames = Split(cmdcaptions, "|")
            For j = 0 To UBound(toolbarNames)
                If LCase(toolbarNames(j)) = "ribbon" Then
                    turnonribbon = True
                Else
                    If wordversion < 12 Then owordapp.CommandBars(toolbarNames(j)).Visible = True
                End If
                If wordversion < 12 Then DoEvents()
            Next j

        End If

        ' Versions 12 and above use the ribbon instead of command bars. It is shown only when
        ' "ribbon" appears in the list, and ribbonoff records that it was hidden.
        If wordversion >= 12 Then
            If turnonribbon = True Then
                Call Toggle_Word_Ribbon(1)
            Else
                Call Toggle_Word_Ribbon(0)
                ribbonoff = True

            End If
        End If
    End Sub
    '
    '   Set the initial state of the inputboxes.
    '
    Sub Init_Inputbox_Positions()
        ' Shows the Word host panel or the RichTextBox according to WordInstalled.
        On Error Resume Next
        If WordInstalled = True Then
            Picture2.Visible = True
            RichTextBox1.Visible = False

        Else
            Picture2.Visible = False
            RichTextBox1.Visible = True
        End If

    End Sub

    Sub Apply_Margins()
        '
        On Error Resume Next
        ' The default left and right margins here are 1800 twips, which is 90 pt after division by
        ' TWIPS_PER_POINT. Top and bottom default to 1440 twips, or 72 pt.
        helper.defaultmarginleft = CInt(GetSetting("PCRecruiter", "Settings", "MarginLeft", "1800"))
        helper.defaultmarginright = CInt(GetSetting("PCRecruiter", "Settings", "MarginRight", "1800"))
        helper.defaultmargintop = CInt(GetSetting("PCRecruiter", "Settings", "MarginTop", "1440"))
        helper.defaultmarginbottom = CInt(GetSetting("PCRecruiter", "Settings", "MarginBottom", "1440"))

        oworddoc.PageSetup.LeftMargin = helper.defaultmarginleft / TWIPS_PER_POINT
        oworddoc.PageSetup.RightMargin = helper.defaultmarginright / TWIPS_PER_POINT
        oworddoc.PageSetup.TopMargin = helper.defaultmargintop / TWIPS_PER_POINT
        oworddoc.PageSetup.BottomMargin = helper.defaultmarginbottom / TWIPS_PER_POINT

    End Sub
    '
    '   Get the document view
    '
    Function Get_View() As Integer

        ' When no view is set, the saved View setting is used. An empty or invalid setting makes
        ' CInt fail, m_viewtype stays 0 and then becomes 1. The value is applied to the window and
        ' returned.
        On Error Resume Next
        Dim hold As Integer = 0
        docwindow = oworddoc.activewindow
        If m_viewtype = 0 Then
            m_viewtype = CInt(GetSetting("PCRecruiter", "Settings", "View"))
        End If
        If m_viewtype = 0 Then m_viewtype = 1

        If m_viewtype <> 0 Then
            docwindow.view.type = m_viewtype
        Else
            docwindow.view.type = Val(hold)
        End If
        hold = m_viewtype
        Get_View = hold
    End Function

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox1.TextChanged

    End Sub

    Private Sub RTF4_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

    End Sub
    ''' <summary>
    ''' Routes a request by action name, compared case-insensitively. Requests without a result
    ''' return "". RTFRESIZE converts its arguments to Width and Height before laying out again.
    ''' </summary>
    Function Dispatch_Message(tempobj As SerialObject) As Object

        Dispatch_Message = ""
        Select Case UCase(tempobj.h_action)
            Case "SETTEXT"
                SetText(tempobj.data_arg1, tempobj.data_arg2)
            Case "GETTEXT"
                Dispatch_Message = GetText()
            Case "GETPLAINTEXT"
                Dispatch_Message = GetPlainText()
            Case "GETTEXTRTF"
                Dispatch_Message = GetTextRTF()
            Case "RTFRESIZE"
                Me.Width = tempobj.data_arg1
                Me.Height = tempobj.data_arg2
                Call Me.Resize_All()
            Case "CLEAR"
                Clear()
            Case "ADDITEM"
                AddItem(tempobj.data_arg1, tempobj.data_arg2)
            Case "ADDITEMLIST"
                additemlist(tempobj.data_arg1)
            Case "HIGHLIGHT"
                Highlight(tempobj.data_arg1)
            Case "DESTROY"
                Me.Destroy()
            Case "SETDOCUMENTVIEW"
                Me.SetDocumentView(tempobj.data_arg1)
            Case "BRUSH"
                Return Me.Brush()
            Case "SETLANGUAGE"
                ' The controller passes the language XML on as base64 of UTF-8.
                helper.languagexml = UTF8ToUTF16(DecodeBase64(tempobj.data_arg1), CP_UTF8)
                SetLanguage(helper.languagexml)
        End Select

    End Function
    ''' <summary>
    ''' Stores the clipboard for the Word window, then runs the full shutdown in UserControl_Hide.
    ''' bgthread is not read.
    ''' </summary>
    Sub Destroy(Optional ByVal bgthread As Boolean = False)
        '
        Call Store_Clipboard(wordhwnd)
        '
        Call UserControl_Terminate()

    End Sub

    ''' <summary>
    ''' Only records the view. It takes effect the next time Get_View runs, for example during
    ''' CreateWindow.
    ''' </summary>
    Sub SetDocumentView(viewtype As Long)
        m_viewtype = viewtype
    End Sub

    Sub Hide_Exit_Close()

        ' Disables the File menu's Exit and Close entries, with captions compared in lower case.
        ' Any automation error is swallowed.
        Try
            Dim x
            Dim counter As Integer

            x = owordapp.CommandBars.ActiveMenuBar.Controls("File")
            For counter = 1 To x.controls.count
                If LCase(x.controls(counter).caption) = "e&xit" Or LCase(x.controls(counter).caption) = "&close" Then
                    x.controls(counter).enabled = False
                End If
            Next counter
        Catch ex As Exception
        End Try
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub owordapp_DocumentBeforeClose(Doc As Object, Cancel As Boolean)

    End Sub


    Private Sub RTF4_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

    End Sub

    ''' <summary>
    ''' Shows Word's window state in a message box and then hides the ribbon.
    ''' </summary>
    Private Sub Button1_Click_2(sender As Object, e As EventArgs) Handles Button1.Click
        MsgBox(owordapp.windowstate)
        Call Toggle_Word_Ribbon(0)

    End Sub

    Private Sub Picture1_Paint(sender As Object, e As PaintEventArgs) Handles Picture1.Paint

    End Sub

    Sub Toggle_Word_Ribbon(onoff As Integer)
        'Get the height of the Ribbon

        If wordversion >= 12 Then
            ' Height thresholds decide the toggle. Hiding (0) toggles at 140 or more, and showing
            ' (any other value) toggles below 120. For example, a height of 130 is left unchanged
            ' by both.
            Dim hh As Integer
            hh = Val(owordapp.CommandBars.Item("Ribbon").Height)
            If onoff = 0 Then
                If hh >= 140 Then
                    Try
                        owordapp.ActiveWindow.ToggleRibbon()
                    Catch
                    End Try
                End If
            Else
                If hh < 120 Then
                    owordapp.ActiveWindow.ToggleRibbon()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Captures the control with PrintWindow, encodes it as PNG, and returns it as a data URI of
    ''' the form data:image/png;base64,.... Any failure returns "".
    ''' </summary>
    Public Function Brush() As String

        Try
            Dim sc As New ScreenShotDemo.ScreenCapture
            Dim bmp As Bitmap = sc.PrintWindow(Me.Handle)
            Dim stream As New System.IO.MemoryStream()
            bmp.Save(stream, Imaging.ImageFormat.Png)

            bmp.Dispose()
            Brush = "data:image/png;base64," & Convert.ToBase64String(stream.ToArray())
        Catch
            Brush = ""
        End Try
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        '
        Dim sc As New ScreenShotDemo.ScreenCapture
        ' Writes three captures to fixed paths: the control via PrintWindow, the control via
        ' window capture, and the whole screen.
        sc.PrintWindowToFile(Me.Handle, "c:\upd\pw_01.png", Imaging.ImageFormat.Png)
        sc.CaptureWindowToFile(Me.Handle, "c:\upd\cw_01.png", Imaging.ImageFormat.Png)
        sc.CaptureScreenToFile("c:\upd\cs_01.png", Imaging.ImageFormat.Png)
    End Sub


End Class
