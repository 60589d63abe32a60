Option Compare Text

''' <summary>
''' Option Compare Text applies to the whole file, so "=", Like, Select Case ranges and the Replace
''' calls compare without regard to case. Most My* values stay empty until InitializeProgramInfo has
''' run.
''' </summary>
Module modCommon

#Region " API Routines "

    '+--------------------------------------------------------------------------
    '| Purpose:  Changes the size, position, and Z order of the specified window.
    '|
    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    '+--------------------------------------------------------------------------
    '| Purpose:  Suspends the current thread for the given number of milliseconds.
    '|
    Public Declare Sub Sleep Lib "Kernel32" (ByVal dwMilliseconds As Integer)

    '+------------------------------------------------------------------------------
    '| Purpose:  Retrieves the name of the user associated with the current thread.
    '|
    '| The "GetUserNameA" API function takes a single string (ByRef) that is
    '| filled with the user name when the function returns, and a pointer to a
    '| LONG value that on entry specifies the maximum length of the output buffer.
    '| On return, this value is set to the actual length of the name copied to the
    '| buffer, including the terminating null character.  This value will always
    '| be one larger than the length returned by the VB "Len" function.  If the
    '| return value is 0, the function failed; call "GetLastError" for details.
    '| The return value is nonzero if successful.
    '|
    '| NOTES:
    '|
    '| (1)  The buffer is filled with characters in the OEM character set, rather
    '|      than the default ANSI character set if your app is a GUI app.  If
    '|      your app is a console app, the default ANSI character is OEM.
    '|      You can convert an OEM string to ANSI by calling the "OemToCharA"
    '|      or "OemToCharW" (Unicode) APIs.
    '|
    '| (2)  This function requires Windows NT 4.0 or later or Windows 2000 or
    '|      later. Also, the user must log on using a network account computer.
    '|      Windows 95, Windows 98, and Windows ME don't work with network
    '|      accounts. However, you can install a Client for Microsoft Networks
    '|      and the Multiple Users Extension on these operating systems and then
    '|      a list would be returned.
    '|
    Public Declare Function GetNTuserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    '+-------------------------------------------------------------------------
    '| Purpose:  Determines the current keyboard focus.
    '|
    '| This routine calls system API functions to determine whether the active
    '| window has the keyboard focus.  Since VB6 can act as its own "master" app
    '| in VB for Apps, VBA applications, it is possible to have the input focus
    '| set to things other than the active window.
    '|
    Public Declare Function GetFocus Lib "user32.dll" () As IntPtr

    '+--------------------------------------------------------------------------
    '| Purpose:  Sets the keyboard focus to the specified window.
    '|
    '| The window must be attached to the calling thread's message queue.
    '|
    Public Declare Function SetFocusAPI Lib "user32.dll" Alias "SetFocus" (ByVal hwnd As Integer) As Integer

    '+----------------------------------------------------------------------------
    '| Purpose:  Sends an appbar message to the system.
    '|
    '| This routine also requires Win2K or later since the "SHAppBarMessage"
    '| function behaves differently in Win9X vs. Win2K/XP/Etc.
    '|
    Public Declare Function SHAppBarMessage Lib "shell32.dll" (ByVal dwMessage As Integer, ByRef pData As APPBARDATA) As IntPtr

    '+---------------------------------------------------------------------------
    '| Purpose:  Retreives the currently active window.
    '|
    '| The "GetForegroundWindow" function returns a handle to the foreground
    '| window.  If the current thread of the desktop is not the foreground
    '| thread, this function returns NULL.
    '|
    Public Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    '+------------------------------------------------------------------------
    '| Purpose:  Brings the specified window to the foreground.
    '|
    '| This API function brings the specified window to the foreground and
    '| activates it.
    '|
    '| The window must be part of the calling process, unless the calling
    '| process has called the "AllowSetForegroundWindow" function.  In Windoze
    '| 98, the foreground process can call this function for any process.  In
    '| Windoze 2K/XP/Etc, only a process that belongs to the locally "logged on
    '| user" is allowed to return TRUE; otherwise, it returns FALSE.  Also, the
    '| Windoze 2K/XP function call fails if the "logged on user" is not set as
    '| the foreground process.
    '|
    Public Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Boolean

    '+------------------------------------------------------------------------------------
    '| Returns the length (in characters) of the specified window's title bar text
    '| (if the window has a title bar). If the specified window is a control, the
    '| function returns the length of the text within the control. If the target
    '| window is owned by the current process, the SendMessage function can be used
    '| to send a WM_GETTEXTLENGTH message directly to return the length of the text.
    '| If the window belongs to another process, use the SendMessageTimeout function
    Public Declare Function GetWindowTextLength Lib "user32.dll" _
      Alias "GetWindowTextLengthA" (ByVal hwnd As Integer) As Integer

    '+------------------------------------------------------------------------------------
    '| Purpose:  Retrieves the handle to the child window at the top of the Z order
    '|           of the specified parent window.
    '|
    Public Declare Function GetTopWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As IntPtr

    '+--------------------------------------------------------------------------------
    '| Purpose:  Retrieves the caption text of the specified window.
    '|
    '| Copys the text of the specified window's title bar (if it has one) into a
    '| given buffer.  If the specified window is a control, the text of the
    '| control is copied.  However, "GetWindowText" cannot retrieve the text of
    '| a control in another application.  If the string is longer than nMaxCount,
    '| the string is truncated.
    '|
    '| The return buffer is a string, the maximum number of characters is passed
    '| as an integer and returns the length of the copied string, if the function
    '| succeeds.  If the window has no title bar or text, if the title bar is
    '| empty, or if the window or control handle is invalid, the return value is
    '| zero.
    '|
    Public Declare Function GetWindowText Lib "user32.dll" _
      Alias "GetWindowTextA" (ByVal hwnd As IntPtr, ByVal lpString As String, _
      ByVal nMaxCount As Integer) As Integer

    '+----------------------------------------------------------------------
    '| Purpose:  Gets the default program associated with the input file.
    '|
    '| The "FindExecutable" function returns the file name (and location) of
    '| the program that is associated with an operating system document type file.
    '| The input file name must exist on the function call, otherwise an error
    '| will be generated.
    '|
    '| The "FindExecutable" function checks both the Win.INI "[Windows] registry
    '| text" and the Windows 95/NT/2K/XP/Etc registry for the associated file.
    '| Win.INI is checked only for backward compatibility but should not be used
    '| for file associations.  Win.INI  specifies associations in the following
    '| format:  extension=executable_file_name  Regardless of what is specified
    '| in the Win.INI "windows" section, the system checks the system registry
    '| first. This behavior increases the performance of FindExecutable.
    '|
    Public Declare Function FindExecutable Lib "shell32.dll" _
      Alias "FindExecutableA" (ByVal lpFile As String, _
      ByVal lpDirectory As String, ByVal lpResult As System.Text.StringBuilder) As Integer

#End Region

#Region " Constants "

    ' Constants for the "SHAppBarMessage" function.
    Friend Const ABM_NEW As Short = 0
    Friend Const ABM_REMOVE As Short = 1
    Friend Const ABM_QUERYPOS As Short = 2
    Friend Const ABM_SETPOS As Short = 3
    Friend Const ABM_GETSTATE As Short = 4
    Friend Const ABM_GETTASKBARPOS As Short = 5
    Friend Const ABM_ACTIVATE As Short = 6
    Friend Const ABM_GETAUTOHIDEBAR As Short = 7
    Friend Const ABM_SETAUTOHIDEBAR As Short = 8
    Friend Const ABM_WINDOWPOSCHANGED As Short = 9

    ''' <summary>
    ''' State bits returned by ABM_GETSTATE. ABS_BOTH is the Or of the other two.
    ''' </summary>
    Friend Const ABS_AUTOHIDE As Short = 1
    Friend Const ABS_ALWAYSONTOP As Short = 2
    Friend Const ABS_BOTH As Short = 3

    ' Pass the following function to:  "SetWindowPos" to cause the calling thread
    ' to place the calling window (by definition triggered through the system
    ' messaging loop) to the top of the others without ANY  THREAD BLOCKING.
    ' May or may not aid in calling the window routine much faster.
    Friend Const SWP_ASYNCWINDOWPOS As Integer = &H4000

    ' Prevents generation of the WM_WINDOWPOSCHANGING message.
    Friend Const SWP_NOACTIVATE As Integer = &H10
    ' Retains the current position (ignores X and Y parameters).
    Friend Const SWP_NOMOVE As Integer = &H2
    ' Retains the current size (ignores the hght and wdth parameters).
    Friend Const SWP_NOSIZE As Integer = &H1

    Friend Const FLAGS As Boolean = SWP_NOSIZE Or SWP_NOMOVE Or SWP_NOACTIVATE

    ' Pass the following function to:  "SetWindowPos" to make the window
    ' run ABOVE ALL OPEN WINDOWS and above all ABOVE_NORMAL processes! :-)
    Friend Const HWND_TOPMOST As Integer = -1

    ' Pass the following function to:  "SetWindowPos" to cancel the ONTOP state
    ' of a previously set TOPMOST window.
    Friend Const HWND_NOTOPMOST As Integer = -2

    ' Color constants.
    Friend Const vbPaleGray As Integer = 14737632
    Friend Const vbLightGray As Integer = 12632256
    Friend Const vbDarkGray As Integer = 8421504
    ''' <summary>
    ''' Colors are packed as &amp;H00BBGGRR, the OLE layout. For example, 12632319 is &amp;HC0C0FF
    ''' with red in the low byte. ColorTranslator.FromOle converts them.
    ''' </summary>
    Friend Const vbPaleRed As Integer = 12632319
    Friend Const vbLightRed As Integer = 8421631
    Friend Const vbPaleYellow As Integer = 12648447
    Friend Const vbLightYellow As Integer = 8454143
    Friend Const vbPaleGreen As Integer = 12648384
    Friend Const vbLightGreen As Integer = 8454016
    Friend Const vbPaleCyan As Integer = 16777152
    Friend Const vbLightCyan As Integer = 16777088
    Friend Const vbPaleBlue As Integer = 16761024
    Friend Const vbLightBlue As Integer = 16744576
    Friend Const vbPaleMagenta As Integer = 16761087
    Friend Const vbLightMagenta As Integer = 16744703

    ' Window showing constants.
    Friend Const vbWindowNormal As Short = 0
    Friend Const vbWindowMinimized As Short = 1
    Friend Const vbWindowMaximized As Short = 2

    ' Screen position constants.
    Friend Const vbWindowCenter As Short = &H0
    ''' <summary>
    ''' Center is &amp;H0 in this set. enumPosition numbers the same nine spots with 4 as center, so
    ''' values can't be passed between the two.
    ''' </summary>
    Friend Const vbWindowTopLeft As Short = &H1
    Friend Const vbWindowTopCenter As Short = &H2
    Friend Const vbWindowTopRight As Short = &H3
    Friend Const vbWindowLeftCenter As Short = &H4
    Friend Const vbWindowRightCenter As Short = &H5
    Friend Const vbWindowBottomLeft As Short = &H6
    Friend Const vbWindowBottomCenter As Short = &H7
    Friend Const vbWindowBottomRight As Short = &H8

    ' Mouse pointer shape constants.
    Friend Const MOUSE_POINTER_DEFAULT As Short = 0
    Friend Const MOUSE_POINTER_ARROW As Short = 1
    Friend Const MOUSE_POINTER_CROSSHAIR As Short = 2
    Friend Const MOUSE_POINTER_IBEAM As Short = 3
    Friend Const MOUSE_POINTER_ICON_POINTER As Short = 4
    Friend Const MOUSE_POINTER_SIZE_POINTER As Short = 5
    Friend Const MOUSE_POINTER_SIZE_NE_SW As Short = 6
    Friend Const MOUSE_POINTER_SIZE_N_S As Short = 7
    Friend Const MOUSE_POINTER_SIZE_NW_SE As Short = 8
    Friend Const MOUSE_POINTER_SIZE_W_E As Short = 9
    Friend Const MOUSE_POINTER_UP_ARROW As Short = 10
    Friend Const MOUSE_POINTER_HOURGLASS As Short = 11
    Friend Const MOUSE_POINTER_NO_DROP As Short = 12

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' The values 0 to 3 match the return list documented above CanOpenFile.
    ''' </summary>
    Friend Enum enumCanOpenFileReturnCodes As Byte
        NoError
        NotFound
        NoDefault
        UnknownError
    End Enum

    ''' <summary>
    ''' Numbered row by row, so value = row*3 + column. Example: BOTTOM_CENTER = 2*3 + 1 = 7.
    ''' </summary>
    Friend Enum enumPosition As Byte

        POSITION_TOP_LEFT = 0&
        POSITION_TOP_CENTER = 1&
        POSITION_TOP_RIGHT = 2&

        POSITION_CENTER_LEFT = 3&
        POSITION_CENTER = 4&
        POSITION_CENTER_RIGHT = 5&

        POSITION_BOTTOM_LEFT = 6&
        POSITION_BOTTOM_CENTER = 7&
        POSITION_BOTTOM_RIGHT = 8&

    End Enum

#End Region

#Region " Module Structures - For API calls"

    'The dimensions, in screen coordinates, of a rectangle.
    Friend Structure RECT
        ''' <summary>
        ''' Fields are laid out in order to match the Win32 RECT, so their order must not change.
        ''' </summary>
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ' The "APPBARDATA" structure contains information used by the app bar functions.
    Friend Structure APPBARDATA
        ''' <summary>
        ''' Must hold the structure's size in bytes before SHAppBarMessage is called.
        ''' </summary>
        Dim cbSize As Integer
        Dim hwnd As Integer
        Dim uCallbackMessage As Integer
        Dim uEdge As Integer
        Dim rc As RECT
        Dim lParam As Integer
    End Structure

#End Region

#Region " Public Action Variables "

    Friend MyVersion As String = ""
    Friend MyFullName As String = ""
    Friend MyName As String = ""
    Friend MyPath As String = ""
    Friend MyDataPath As String = ""
    Friend MyCommonDataPath As String = ""
    Friend MyReleaseDate As String = ""
    Friend MyCopyright As String = ""
    Friend MyDescription As String = ""
    Friend MyProductName As String = ""
    Friend MyTitle As String = ""
    Friend MyCompany As String = ""
    ''' <summary>
    ''' Starts with one empty element so MyAddress(0) can be read before initialization.
    ''' </summary>
    Friend MyAddress() As String = New String() {""}
    Friend MyAuthor As String = ""
    Friend MyWeb As String = ""
    Friend MyPhone As String = ""

    ' Set this value to true if we detect that the program is about to do something bad (used on unload).
    Friend AbortProgram As Boolean = False
    ' Process object for the program.
    Friend MyProcess As Process = Process.GetCurrentProcess()
    ' Set this flag to True when we attempt to exit the program so all the "BusyUnload" routines will exit successfully.
    Friend ExitInProgress As Boolean = False

#End Region

#Region " Initialize General Information "

    ''' <summary>
    ''' Fills the contact fields with fixed values and ignores the Address, Phone and WebSite
    ''' settings. MyAddress always ends up with exactly two lines.
    ''' </summary>
    Private Sub InitializeFENVEVIK()

        ' Sets values consistent with what I'm using on my projects.
        ' These values include:  Company Name, Author (Owner), Company Address,
        ' Company phone, and Company web address.

        ' Get the program's company name.
        Try
            MyCompany = My.Application.Info.CompanyName
        Catch ex As Exception
            MyCompany = ""
        End Try
        MyAuthor = "Chris Mayfield, FENVEVIK"
        MyPhone = "{555)010-0199"
        MyWeb = "http://fenvevik.example"
        ReDim MyAddress(1)
        MyAddress(0) = "100 Example Street"
        MyAddress(1) = "Springfield, XX  00000-0000"

    End Sub

    ' Initializes the following program company information values.
    Private Sub InitializeCompanyInformation()
        ' Get the program's company name.
        Try
            MyCompany = My.Application.Info.CompanyName
        Catch ex As Exception
            MyCompany = ""
        End Try

        ' Get the program's author.
        Try
            ' A setting that isn't defined makes the Item indexer throw, so each missing entry
            ' becomes "".
            MyAuthor = CStr(My.Settings.Item("Author"))
        Catch ex As Exception
            MyAuthor = ""
        End Try

        ' Get the program's phone contact number.
        Try
            MyPhone = CStr(My.Settings.Item("Phone"))
        Catch ex As Exception
            MyPhone = ""
        End Try

        ' Get the program's web site address.
        Try
            MyWeb = CStr(My.Settings.Item("WebSite"))
        Catch ex As Exception
            MyWeb = ""
        End Try

        ' Get the program's company address.  First initialize the string.
        Dim Address1, Address2, Address3 As String
        Try
            Address1 = CStr(My.Settings.Item("Address1"))
        Catch ex As Exception
            Address1 = ""
        End Try
        Try
            Address2 = CStr(My.Settings.Item("Address2"))
        Catch ex As Exception
            Address2 = ""
        End Try
        Try
            Address3 = CStr(My.Settings.Item("Address3"))
        Catch ex As Exception
            Address3 = ""
        End Try
        ReDim MyAddress(0)
        MyAddress(0) = Address1
        If Address2 <> "" Then
            ReDim Preserve MyAddress(1)
            MyAddress(1) = CStr(My.Settings.Item("Address2"))
            If Address3 <> "" Then
                ReDim Preserve MyAddress(2)
                MyAddress(2) = CStr(My.Settings.Item("Address3"))
            End If
        End If

    End Sub

    Private Sub InitializeProgramCopyright()

        ' Sets the MyCopyright, MyReleaseDate global variables in this module.

        ' Initialize copyright string.
        Dim MyCopy As String = ""

        ' Get the program release date from the date/time when the executable
        ' file was created.
        Dim FileReleaseDate As Date = FileDateTime(Application.ExecutablePath)

        ' Get the MyCopyright field item from the GUI.
        MyCopy = My.Application.Info.Copyright

        If MyCopy = "" Then

            ' Copyright is empty in the GUI - use compile time date as copyright date.
            MyCopyright = "Copyright " & Format(FileReleaseDate, "yyyy")

        ElseIf MyCopy Like "Copyright*####*" Then

            ' Copyright includes a _fully_ descriptive copyright >> use it!
            MyCopyright = MyCopy

        ElseIf MyCopy Like "####*" Then

            ' Just a four digit, or longer year? OK, that's descriptive enough...
            MyCopyright = Left(MyCopy, 4)

        Else

            ' Not sure what is going on here - use a safe bet - the compile time date.
            MyCopyright = "Copyright " & Format(FileReleaseDate, "yyyy")

        End If

        If (MyCopy Like "*(*)") Then

            ' Line ends with ")" character...
            Dim iLoc As Integer = InStr(MyCopy, "(")

            ' Splits at the first "(" in the text. Everything between that "(" and the closing ")"
            ' is treated as the date.
            MyCopyright = Trim(Left(MyCopy, iLoc - 1))

            Dim myDateText As String = Mid(MyCopy, iLoc + 1)
            ' Drops the closing ")" that the Like test above guarantees.
            myDateText = Left(myDateText, Len(myDateText) - 1)

            If IsDate(myDateText) Then

                ' Line ends in "(<<a date>>)" = Last modified (release) date.
                MyReleaseDate = Format(CDate(myDateText), "MMMM dd, yyyy")

            Else 'Use the last modified date.

                ' Line ends in ")" = Use last modified date as release date.
                MyReleaseDate = Format(FileReleaseDate, "MMMM dd, yyyy")

            End If

        End If

    End Sub

    ' Initializes the following program name information values.
    Private Sub InitializeProgramName()
        ' Get the program's name.
        MyName = My.Application.Info.AssemblyName

        ' Get the program's full name with path.
        MyFullName = Application.ExecutablePath

        ' Get the directory where the program resides (adding the final "\").
        MyPath = My.Application.Info.DirectoryPath & "\"

        ' Initialize the user data path.
        MyDataPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.Trademark & "\" & MyName & "\"

        ' Initialize the common data path.
        MyCommonDataPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.Trademark & "\" & MyName & "\"

        ' Get the program's description.
        MyDescription = My.Application.Info.Description

        ' Get the product's name.
        MyProductName = My.Application.Info.ProductName

        ' Get the executable's name.
        MyTitle = My.Application.Info.Title

    End Sub

#End Region

#Region " General-use Module Functions and Subroutines "

    ' Returns the decimal separator character used in the current culture.
    Friend ReadOnly Property DecimalSeparator() As String
        Get
            ' Follows the current thread culture, so after SetInvariantCulture this is ".".
            Return System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        End Get
    End Property

    '**** Modified on 20121009 to solidify the fact that this assembly has a common directory for all uses ****
    '+-------------------------------------------------------------------------------------
    '| Returns the following path:  It is
    '| the windows version specific preferred used directory path for a Microsoft
    '| windows program to store general data so it will remain constant between
    '| program calls.  This is had enough to remember where to store this data
    '| each time you use it, so...  I have decided to create my own "standard
    '| procedure" with respect to the windows specific preferred directories for
    '| general purpose file IO.  A great way to (1) avoid nasty errors and
    '| warnings when your program runs under differing versions of Microsoft
    '| windows, and (2) Get a consitant answer each time you call this routine,
    '| even though the windows specific data storage directories vary under
    '| differentwindows version.
    '|
    '| By the way, I make this data directory (under all versions of windoze)
    '| user specific (for general purpose read/write IO options), so your programs
    '| should work properly on a Microsoft Windows NT/2000/XP/Etc. machine.
    Friend Function AppData() As String
        ' The current user's roaming application-data folder, with no trailing "\".
        AppData = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
    End Function

    ' SUMMARY:      Check if an App has the input focus.
    ' RETURN VALUE: Boolean     - TRUE/FALSE statement of App's focus.
    ' REMARKS:      This routine calls system API functions to determine
    '               whether the active window has the keyboard focus.  Since VB6
    '               can act as its own "master" app in VB for Apps, VBA
    '               applications, it is possible to have the input focus set to
    '               things other than the active window.
    Friend Function AppHasFocus() As Boolean
        ' GetFocus reports only windows attached to this thread's message queue, so focus in
        ' another program returns False.
        AppHasFocus = GetFocus() <> IntPtr.Zero
    End Function

    ' This routine reads and returns the App_Unload flag value. If the value is
    ' TRUE, the App_Unload routine will display the "Cancel Unload" message box,
    ' otherwise, it will NOT display the "Cancel Unload" message.
    Friend Function CancelUnload(ByRef AbortProgram As Boolean) As Boolean
        CancelUnload = False
        If AbortProgram = False Then Exit Function
        ' Returns True, meaning cancel, only when the flag is set and the user answers No. The
        ' parameter hides the module-level AbortProgram.
        CancelUnload = (MsgBox("Are you sure you want to exit the program?", vbCritical + vbYesNo + vbQuestion, "Confirm Exit") = vbNo)
    End Function

    ' Program Name :  CanOpenFile
    ' Purpose :       Checks if a file is viewable.
    ' Parameters (In) strFile: the file's name
    ' Returns : enum value:
    '   0 NoError: no error
    '   1 NotFound: file does not exist
    '   2 NoDefault: no default viewer available
    '   3 UnknownError: an unknown error occurred

    Friend Function CanOpenFile(ByVal strFile As String) As enumCanOpenFileReturnCodes

        ' Exceptions, for example from an invalid path, become UnknownError instead of
        ' propagating.
        Try

            ' See if the file exists.
            If IO.File.Exists(strFile) = False Then Return enumCanOpenFileReturnCodes.NotFound

            ' Declare dir to pass as an argument.
            Dim strDir As String = Nothing

            ' Findexecutable needs a string variable.
            Dim strLocation As New System.Text.StringBuilder(255)

            ' Only the return code matters; the program path written into strLocation is never
            ' read. Codes below 32 are errors from FindExecutable.
            Select Case FindExecutable(strFile, strDir, strLocation)
                Case Is < 32
                    ' A value below 32 is returned if the file
                    ' is not associated with a particular application
                    ' (for example a folder or an archive file).
                    Return enumCanOpenFileReturnCodes.NoDefault
            End Select

            Return enumCanOpenFileReturnCodes.NoError

        Catch ex As Exception

            Return enumCanOpenFileReturnCodes.UnknownError

        End Try

    End Function

    ' Function to center a form if it's off screen.
    ' Returns True if positioning was necessary.
    Friend Function CenterFormIfOffScreen(ByRef frm As Form) As Boolean

        ' Get the (x, y, width, height) rectangle for the window.
        Dim formRectangle As Rectangle = frm.DesktopBounds

        ' Get the working desktop rectangle.
        Dim workingArea As Rectangle = Screen.GetWorkingArea(formRectangle)

        ' See if the form fits on the screen.
        If workingArea.Contains(formRectangle) = False Then

            ' It is off screen - center the form.
            frm.Left = CInt(workingArea.Left + (workingArea.Width - frm.Width) / 2)
            ' GetWorkingArea picks the screen that overlaps the form most. Example: a work area
            ' 1920 wide and a form 800 wide gives Left 560. A form larger than the area gets a
            ' negative offset.
            frm.Top = CInt(workingArea.Top + (workingArea.Height - frm.Height) / 2)

            Return True  ' Positioning was done.

        Else

            Return False  ' Positioning was NOT needed.

        End If

    End Function

    ' This function checks whether a process with the given name is running.
    Friend Function CheckForProcess(ByVal ProcessName As String) As Boolean

        ' GetProcessesByName returns an empty array when nothing matches. myProcess(0) then
        ' throws, and the Catch turns that into False, so the Catch is the normal "not running"
        ' path.
        Try

            ' Get the process list for processes named "ProcessName".
            Dim myProcess() As Process = Process.GetProcessesByName(ProcessName)

            ' See if the result is nothing.
            Return Not IsNothing(myProcess(0))

        Catch ex As Exception

            ' Error condition - return a null result.
            Return False

        End Try

    End Function

    ' Function to display a file to the user.
    Friend Sub DisplayDocument(ByVal strFileName As String, ByVal strDescription As String)

        ' An exception from Process.Start itself is not caught here.
        Dim OpenResult As enumCanOpenFileReturnCodes = CanOpenFile(strFileName)

        Select Case OpenResult

            Case enumCanOpenFileReturnCodes.NoError

                ' View the file in the default viewer.
                System.Diagnostics.Process.Start(strFileName)

            Case Else

                Dim ErrStr As String = ""
                Select Case OpenResult
                    Case enumCanOpenFileReturnCodes.NoDefault
                        ' No default handler set.
                        ErrStr = ("You must have Adobe Acrobat Reader or similar program installed in order to view the " & strDescription & "!")
                    Case enumCanOpenFileReturnCodes.NotFound
                        ' Cannot find the file specified.
                        ErrStr = ("Cannot find the " & strDescription & "!")
                    Case enumCanOpenFileReturnCodes.UnknownError
                        ' An unknown error occurred.
                        ErrStr = ("An unknown error occurred while trying to view the " & strDescription & "!")
                End Select

                ' Display the error.
                MsgBox(ErrStr, MsgBoxStyle.Exclamation, "Error Viewing the " & strDescription)

        End Select

    End Sub

    ' Unsigned single format function.
    Friend Function Frac(ByVal X As Single) As Single
        ' Fix truncates toward zero, so Frac(2.75) is 0.75 and Frac(-2.75) is -0.75. The sign of X
        ' is kept.
        Frac = X - Fix(X)
    End Function

    ' Unsigned double format function.
    Friend Function Frac(ByVal X As Double) As Double
        Frac = X - Fix(X)
    End Function

    ' CONVERTS BaseN STRING OF BASE 'N', (2 TO 36), TO BASE TEN INTEGER.
    Friend Function FromBaseN(ByVal BaseN As String, ByVal N As Short) As String

        ' Returns the base-10 value as a string, or "-1" for a bad base, an empty input or a digit
        ' not below N. Example: "1F" with N 16 gives 1*16+15 = 31, so "31".
        Dim Base10 As Integer
        Dim strDigits As String
        Dim strDigit As String
        Dim shDigit As Short = 0
        ' This "-1" is what comes back when BaseN is empty, because the loop body never runs.
        FromBaseN = CStr(-1)
        Dim KeepGoing As Boolean = False

        ' FIRST CHECK BASE OF THE BaseN NUMBER...
        If N < 2 Or N > 36 Then
            FromBaseN = CStr(-1)
        Else

            ' POINT strDigits TO BaseN VALUE
            strDigits = BaseN
            Base10 = 0
            KeepGoing = True

            ' TEST FOR FIRST CHARACTER IN THE LOOP CONDITION - THEN KEEP ON WORKING...
            Do While Len(strDigits) > 0 And KeepGoing

                ' COLLECT ONE CHARACTER FORM THE LEFT OF strDigits...
                strDigit = Left(strDigits, 1)
                Select Case strDigit
                    Case "0" To "9"
                        shDigit = CShort(Val(strDigit)) 'VALUE IS NUMERIC - EVALUATE
                    Case "A" To "Z"
                        ' VALUE IS ALPHABETIC - EVALUATE
                        shDigit = CShort(Asc(strDigit) - 65 + 10)
                    Case Else
                        shDigit = N 'NEITHER - NOT A VALID DIGIT
                End Select

                ' SEE IF THE SINGLE Base-N DIGIT IS VALID GIVEN THE VALUE OF 'N'...
                If shDigit > N - 1 Then

                    ' NOT VALID - FLAG ERROR CONDITION...
                    FromBaseN = CStr(-1)
                    KeepGoing = False
                Else

                    ' VALID - KEEP ON TRUCKING...
                    Base10 = N * Base10 + shDigit

                    ' RE-POINT strDigits TO LEFT-MOST SUBSTRING STARTING AT POSITION TWO...
                    strDigits = Mid(strDigits, 2)

                    ' RETURN SUCCESSFUL RESULT...
                    FromBaseN = Trim(Str(Base10))

                End If

            Loop

        End If

    End Function

    'Returns the active windows title text.
    Friend Function GetActiveWindowTitleText() As String

        'Get the active window handle
        Dim hWnd As Integer = CInt(GetForegroundWindow())

        'Find out how many characters are in the window title. Add one for a null
        'termination.
        Dim length As Integer = GetWindowTextLength(hWnd) + 1

        'Create a buffer long enough to hold the window title, and fill it with
        'spaces so the Windows API can overwrite the spaces with the title name
        Dim title As String = Space(length)

        'Using the Windows API, find the window caption, and place it in 'title'
        Dim result As Integer = GetWindowText(hWnd, title, length)

        'Strip the spaces from the title
        title = Left(title, length - 1)

        'Return the title
        Return title

    End Function

    'This function gets the file name (or the file and path) specified by URL
    'and stores it in the directory path specified with (or without) the
    'specified file name. Optionally, you can overwrite an existing file in
    'that directory or fail if a file with the same name already exists.

    Friend Function GetFileFromInternet(ByVal DataURL As String, ByVal FileName As String,
                    ByVal FilePath As String, Optional ByVal Overwrite As Boolean = False,
                    Optional ByRef ErrMsg As String = "") As Boolean

        ' Only WebException is caught. The "already exists" ApplicationException and any IO error
        ' from Delete propagate to the caller instead of returning False.
        Try

            ' Make sure that the FilePath ends with the backslash character.
            If Right(FilePath, 1) <> "\" Then FilePath = FilePath & "\"

            ' Build the file name with the path and the download URL.
            Dim SaveFileName As String = FilePath & FileName
            ' Exactly one "/" is kept between DataURL and FileName. Example: "a/b" plus "f.txt"
            ' gives "a/b/f.txt".
            If Right(DataURL, 1) <> "/" Then DataURL = DataURL & "/"
            Dim URL As String = DataURL & FileName

            ' Determine whether to overwrite the existing file.
            If (IO.File.Exists(SaveFileName)) Then

                ' Previous file exists.
                If Overwrite Then

                    ' Delete it so we can overwrite it.
                    IO.File.Delete(SaveFileName)

                Else

                    ' Abort because overwriting not allowed.
                    Throw New ApplicationException("Destination file already exists.")

                End If

            End If

            ' Process events - so many as we can...
            Application.DoEvents()

            ' Download the file.
            Dim wc As Net.WebClient = New Net.WebClient
            wc.DownloadFile(URL, SaveFileName)
            Return True

        Catch ex As Net.WebException

            ErrMsg = "Error getting file from the web site." & vbCrLf & vbCrLf &
                     "URL = " & DataURL & FileName & vbCrLf & vbCrLf & ex.Message
            Return False

        End Try

    End Function

    ' Returns the program linker version (<release>.<major>.<minor>.<revision>), but it ONLY shows the first 3 or 2 dots
    '   of the version information, so reported program version is only one digit; that is, it returns the
    '   program version (<release>.<major>.<minor>) for normal ProgramVersion.GetProgramVersion calls -
    '   UNLESS you pass a parameter = 3, in which case all four parts of the fully specified application
    '   product version information is returned
    Friend Function GetProgramVersion(Optional ByVal NrDots As Integer = 2) As String

        Dim ProgramVersion As String = System.Windows.Forms.Application.ProductVersion ' Get product version string.
        ' When a dot is missing, the later searches start at position 1 and also return 0, so each
        ' case falls back to the whole string.
        Dim FirstDot As Integer = InStr(ProgramVersion, ".")                           ' Search for the first dot.
        Dim SecondDot As Integer = InStr(FirstDot + 1, ProgramVersion, ".")            ' Search for the second dot.
        Dim ThirdDot As Integer = InStr(SecondDot + 1, ProgramVersion, ".")            ' Search for the third dot.
        Dim FourthDot As Integer = InStr(ThirdDot + 1, ProgramVersion, ".")            ' Search for the fourth dot.
        Select Case NrDots
            Case 0
                If FirstDot = 0 Then                                                           ' If no dots return the fully spec string.
                    Return ProgramVersion
                Else
                    Return Left$(ProgramVersion, FirstDot - 1)                                 ' Return first "dot" characters.
                End If
            Case 1
                If SecondDot = 0 Then                                                          ' If no dots return the fully spec string.
                    Return ProgramVersion
                Else
                    Return Left$(ProgramVersion, SecondDot - 1)                                ' Return first "dot" characters.
                End If
            Case 2
                If ThirdDot = 0 Then                                                          ' If no dots return the fully spec string.
                    Return ProgramVersion
                Else
                    Return Left$(ProgramVersion, ThirdDot - 1)                                ' Return first "dot" characters.
                End If
            Case 3
                If FourthDot = 0 Then                                                          ' If no dots return the fully spec string.
                    Return ProgramVersion
                Else
                    Return Left$(ProgramVersion, FourthDot - 1)                               ' Return first "dot" characters.
                End If
            Case Else
                Return ProgramVersion
        End Select

    End Function

    Friend Function GetProperties(ByVal obj As Object, ByRef strList As List(Of String), Optional ByRef ErrMsg As String = "") As Boolean

        Try

            Dim props = System.ComponentModel.TypeDescriptor.GetProperties(obj)

            ' strList must already exist; if it is Nothing, the NullReferenceException lands in
            ' the Catch. The list is cleared before filling.
            strList.Clear()
            For Each prop In props
                strList.Add(prop.Name)
            Next
            Return True

        Catch ex As Exception

            ErrMsg = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Success is judged only against the literal "&lt;not found&gt;". If a caller passes a
    ''' different DefaultValue, a missing value returns True with that default in KeyValue.
    ''' </summary>
    Friend Function GetRegistryKeyValue(ByVal KeyName As String, ByVal ValueName As String, ByRef KeyValue As String, Optional ByRef DefaultValue As String = "<not found>", Optional ByRef ErrMsg As String = "") As Boolean

        Try

            ' Get the registry key value - using "Microsoft.Win32.Registry" Class.
            KeyValue = CStr(Microsoft.Win32.Registry.GetValue(KeyName, ValueName, DefaultValue))
            ' Registry.GetValue returns Nothing when the key itself is missing and returns
            ' DefaultValue when only the value is missing. Both cases end up as DefaultValue.
            If IsNothing(KeyValue) Then KeyValue = DefaultValue

            ' Check if if the key is not found.
            If KeyValue = "<not found>" Then

                ' Return error condition result.
                ErrMsg = "Key """ & KeyName & "\" & ValueName & """ not found."
                Return False

            Else

                ' Return successful result.
                ErrMsg = ""
                Return True

            End If

        Catch ex As Exception

            ' Error condition - return a null result.
            KeyValue = ""
            ErrMsg = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' GetSetting reads the VB program-settings area of the current user's registry under
    ''' Application.ProductName. The text is upper-cased before GetTimeFromString parses it.
    ''' </summary>
    Friend Function GetRegistryTime(ByRef Section As String, ByRef Key As String, ByRef DefaultValue As String) As Date

        Dim TimeString As String
        TimeString = Trim(UCase(GetSetting(Application.ProductName, Section, Key, DefaultValue)))
        Return GetTimeFromString(TimeString)

    End Function

    ''' <summary>
    ''' The minus sign of a negative number reads as 0 through Val, so -12 gives 3.
    ''' </summary>
    Friend Function GetSumOfDigits(ByVal X As Integer) As Integer

        ' THIS ROUTINE RETURN THE SUM OF THE INDIVIDUAL DIGITS OF THE INPUT NUMBER.

        Dim MyNumString As String
        Dim Z As Integer

        ' CONVERT INPUT NUMBER TO A STRING AND SET SUMDIGITS=0
        MyNumString = X.ToString
        GetSumOfDigits = 0

        ' START A FOR-NEXT STRUCTURE AND DO AS MANY TIMES AS THERE ARE CHARACTERS
        ' IN THE INPUT NUMBER (EACH IS A DIGIT IN THE INPUT NUMBER)...
        For Z = 1 To MyNumString.Length

            ' CONVERT Z'TH DIGIT FROM THE INPUT NUMBER TO A NUMBER AND
            ' ADD THIS VALUE TO SUMDIGITS.  WHEN DONE SUMDIGITS IS THE SUM OF ALL
            ' DIGITS IN THE INPUT NUMBER...
            GetSumOfDigits = GetSumOfDigits + Val(Mid(MyNumString, Z, 1))
        Next Z
    End Function

    '**** Modified on 20121005 to use the "System.Net" classes instead of the inet ActiveX control ****
    ' This function gets the file contents from the input URL into text string.
    Friend Function GetTextFromInternet(ByVal DataURL As String, ByVal FileName As String, ByRef FileText As String, Optional ByRef ErrMsg As String = "") As Boolean

        Try

            ' Make sure the data passed has a "/" on the end!
            If Right(DataURL, 1) <> "/" Then DataURL = DataURL & "/"
            ' Without the trailing "/", Uri(base, relative) would replace the last path segment of
            ' DataURL with FileName instead of appending to it.
            Dim baseUri As New Uri(DataURL)

            ' Get the file specified.
            Dim fullUri As New Uri(baseUri, FileName)
            ' Chr(30) is used as a temporary marker. Every line break style ends up as a lone CR,
            ' and any Chr(30) already in the text becomes a CR as well.
            Dim wc As Net.WebClient = New Net.WebClient
            Dim sFileContents As String = wc.DownloadString(fullUri)

            ' Make sure to check for the different line termination sequences...
            sFileContents = Replace(sFileContents, vbCrLf, Chr(30), 1, -1, CompareMethod.Text) ' Windoze
            ' Runs after the CRLF pass, so each CRLF pair has already become a single marker and
            ' is not counted as two line breaks.
            sFileContents = Replace(sFileContents, vbCr, Chr(30), 1, -1, CompareMethod.Text)   ' Use this line instead for Mac format files.
            sFileContents = Replace(sFileContents, vbLf, Chr(30), 1, -1, CompareMethod.Text)   ' Nix files
            ' Do this last!!!
            sFileContents = Replace(sFileContents, Chr(30), vbCr, 1, -1, CompareMethod.Text)   ' Use this line for Text format files.

            ' Store the contents of the file in a string.
            FileText = sFileContents

            ' Return the successful result.
            Return True

        Catch ex As Net.WebException

            ' Return the exception.
            ErrMsg = "Error getting file from the FENVEVIK web site." & vbCrLf & vbCrLf &
                     "URL = " & DataURL & FileName & vbCrLf & vbCrLf & ex.Message

            Return False

        End Try

    End Function

    Friend Function GetTimeFromString(ByVal TimeString As String) As Date

        ' Returns a date time value based the input string.  Acceptable string
        ' formats include all legal date/time strings, "", and a date/time string
        ' which may include any legal period format string versions of:  "n Y(ears)",
        ' "n M(onths)", "n D(ays)", "n H(ours)", "n M(inutes)", and/or "n S(econds),
        ' where "n" is a numeric value.  The delimeter between the individual items
        ' must be a vertical bar "|".  The items may be in any order but are added
        ' together sequentially to build the return date/time value.

        Dim DateTimeString As String, TimeParts() As String, DateParts() As String
        Dim NrParts As Short, Zi As Short, RetTime As Date

        ' Get the string.
        DateTimeString = TimeString

        ' first, see if string is a legal date...
        If IsDate(DateTimeString) Then

            ' It's a legal date/time value - return the date object formatted from that.
            Return CDate(DateTimeString)

        ElseIf Len(Trim(DateTimeString)) = 0 Then

            ' If the input string is empty, return 12/30/1899 as a date (a null date value).
            Return Date.FromOADate(0)
        ElseIf DateTimeString = "0" Then

            ' If the input string is zero, return 12/30/1899 as a date (a null date value).
            Return Date.FromOADate(0)
        End If

        ' Next, convert the period names to date interval codes...
        ' The "|" between items goes too, as each interval code below ends with its own bar.
        DateTimeString = UCase(Replace(Replace(DateTimeString, " ", ""), "|", ""))
        ' Each Replace changes only the first match (count 1). All longer spellings come before the
        ' one-letter ones, so "YEARS" is used up whole before "Y" is tried and "DAYS" keeps its "Y".
        ' The one-letter ones match case, so they never take a letter of the lower-case codes.
        DateTimeString = Replace(DateTimeString, "YEARS", ",yyyy|", , 1)
        DateTimeString = Replace(DateTimeString, "YEAR", ",yyyy|", , 1)
        DateTimeString = Replace(DateTimeString, "YR", ",yyyy|", , 1)
        DateTimeString = Replace(DateTimeString, "MONTHS", ",m|", , 1)
        DateTimeString = Replace(DateTimeString, "MONTH", ",m|", , 1)
        DateTimeString = Replace(DateTimeString, "MON", ",m|", , 1)
        DateTimeString = Replace(DateTimeString, "DAYS", ",d|", , 1)
        DateTimeString = Replace(DateTimeString, "DAY", ",d|", , 1)
        DateTimeString = Replace(DateTimeString, "HOURS", ",h|", , 1)
        DateTimeString = Replace(DateTimeString, "HOUR", ",h|", , 1)
        DateTimeString = Replace(DateTimeString, "HRS", ",h|", , 1)
        DateTimeString = Replace(DateTimeString, "HR", ",h|", , 1)
        DateTimeString = Replace(DateTimeString, "MINUTES", ",n|", , 1)
        DateTimeString = Replace(DateTimeString, "MINUTE", ",n|", , 1)
        DateTimeString = Replace(DateTimeString, "MINS", ",n|", , 1)
        DateTimeString = Replace(DateTimeString, "MIN", ",n|", , 1)
        DateTimeString = Replace(DateTimeString, "SECONDS", ",s|", , 1)
        DateTimeString = Replace(DateTimeString, "SECOND", ",s|", , 1)
        DateTimeString = Replace(DateTimeString, "SECS", ",s|", , 1)
        DateTimeString = Replace(DateTimeString, "SEC", ",s|", , 1)
        DateTimeString = Replace(DateTimeString, "Y", ",yyyy|", , 1, CompareMethod.Binary)
        DateTimeString = Replace(DateTimeString, "D", ",d|", , 1, CompareMethod.Binary)
        DateTimeString = Replace(DateTimeString, "H", ",h|", , 1, CompareMethod.Binary)
        ' A bare "M" means minutes. Months must be written as MON or longer, because those
        ' spellings are replaced earlier.
        DateTimeString = Replace(DateTimeString, "M", ",n|", , 1, CompareMethod.Binary)
        DateTimeString = Replace(DateTimeString, "S", ",s|", , 1, CompareMethod.Binary)
        ' Trailing bars are trimmed so that Split gives no empty last part. Example: "2D3H"
        ' becomes "2,d|3,h|" and then "2,d|3,h", which adds 2 days and then 3 hours to the zero
        ' date.
        While Right(DateTimeString, 1) = "|"
            DateTimeString = Left(DateTimeString, Len(DateTimeString) - 1)
        End While

        TimeParts = Split(DateTimeString, "|")
        NrParts = CShort(UBound(TimeParts))

        ' Parts are added onto the zero date, so the result is an offset from that base and not
        ' from now.
        RetTime = Date.FromOADate(0) 'Null value.  See function documentation.

        For Zi = 0 To NrParts
            DateParts = Split(TimeParts(Zi), ",")
            ' DateParts(0) holds the count and DateParts(1) holds the DateAdd interval code (yyyy,
            ' m, d, h, n = minutes, s). Val reads only the leading number of the count.
            RetTime = DateAdd(DateParts(1), Val(DateParts(0)), RetTime)
        Next

        ' Return the string converted to a valid time.
        Return RetTime

    End Function

    '20100819 Moved from clsHamRadioMath to here as a global (public) utility.
    Friend Function HexValue(ByVal ValueStr As String) As Short
        ' Accepts "&H1F", "1FH" (a trailing H marks hex) or a plain decimal, so "1FH" becomes
        ' "&h1F", which is 31. Results outside the Short range throw in CShort.
        If UCase(Left(ValueStr, 2)) = "&H" Then
            HexValue = CShort(Val(ValueStr))
        ElseIf UCase(Right(ValueStr, 1)) = "H" Then
            HexValue = CShort(Val("&h" & Left(ValueStr, Len(ValueStr) - 1)))
        Else
            HexValue = CShort(Val(ValueStr))
        End If
    End Function

    ' Check if an item is in a list string.
    Friend Function IsInList(strItem As String, strList As ArrayList) As Boolean
        ' ArrayList.Contains matches case-sensitively, but the String() overloads below use "=",
        ' which ignores case here. The two overloads can therefore disagree on the same data.
        Return strList.Contains(strItem)
    End Function

    ' Check is an items is in a list string.
    Friend Function IsInList(strItems As ArrayList, strList As ArrayList) As Boolean

        ' An empty strItems returns True. A non-string element throws InvalidCastException.
        For Each item As String In strItems
            If Not IsInList(item, strList) Then Return False
        Next

        Return True

    End Function

    ' Check if an item is in a list string.
    Friend Function IsInList(ByVal strItem As String, ByVal strList() As String) As Boolean

        Dim ZI As Integer

        For ZI = 0 To strList.Length - 1
            ' Ignores case, so "abc" matches "ABC".
            If strItem = strList(ZI) Then Return True
        Next

        Return False

    End Function

    ' Check is an items is in a list string.
    Friend Function IsInList(ByVal strItems() As String, ByVal strList() As String) As Boolean

        Dim ZI As Integer

        For ZI = 0 To strItems.Length - 1
            If Not IsInList(strItems(ZI), strList) Then Return False
        Next

        Return True

    End Function

    'Returns whether the input string is a known color.
    Friend Function IsKnownColor(ByVal strColor As String) As Boolean
        ' Ignores case, so "red" matches the KnownColor name "Red".
        For Each Name As String In [Enum].GetNames(GetType(KnownColor))
            If strColor = Name Then Return True
        Next
        Return False
    End Function

    Friend Function IsLowerCase(ByRef xChar As String) As Boolean
        Dim pChar As String = Left(xChar, 1)
        If String.CompareOrdinal(pChar, "a") >= 0 And String.CompareOrdinal(pChar, "z") <= 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ' Check if a form is open or not.
    Friend Function IsOpenForm(ByVal strForm As String) As Boolean
        For Each frmOpen As Form In Application.OpenForms
            ' Compares the form's Name (not its caption), without regard to case.
            If frmOpen.Name = strForm Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Numeric text is True unless its value is 0. Otherwise only T, TRUE, Y, YES and ON count, in
    ''' any case, and "" is False.
    ''' </summary>
    Friend Function IsTrue(ByRef Xstr As String) As Boolean
        If IsNumeric(Xstr) Then
            If Val(Xstr) = 0 Then
                Return False
            Else
                Return True
            End If
        End If
        Select Case UCase(Xstr)
            Case "T"
                Return True
            Case "TRUE"
                Return True
            Case "Y"
                Return True
            Case "YES"
                Return True
            Case "ON"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Friend Function IsUpperCase(ByRef xChar As String) As Boolean
        Dim pChar As String = Left(xChar, 1)
        If String.CompareOrdinal(pChar, "A") >= 0 And String.CompareOrdinal(pChar, "Z") <= 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Every second digit from the right is doubled, and a two-digit result is reduced to its digit
    ''' sum (7 gives 14, which gives 5). "79927398713" sums to 70 and passes. An empty string gives
    ''' 0 and also passes.
    ''' </summary>
    Friend Function IsValidLuhnCheck(ByVal strDigits As String) As Boolean

        ' Do Luhn's algorithm here.

        Dim OneDigit As Integer, LuhnSum As Integer

        LuhnSum = 0
        For N = 1 To strDigits.Length
            ' A non-digit counts as 0 through Val but still takes a position in the alternation.
            OneDigit = CInt(Val(Mid(strDigits, strDigits.Length - N + 1, 1)))
            If N Mod 2 = 0 Then
                OneDigit = 2 * OneDigit
                While OneDigit.ToString.Length > 1
                    OneDigit = GetSumOfDigits(OneDigit)
                End While
            End If
            LuhnSum = LuhnSum + OneDigit
        Next
        Return LuhnSum Mod 10 = 0

    End Function

    ''' <summary>
    ''' Reads the Point.ToString layout "{X=10,Y=20}" into (10, 20). If X or Y is missing, the
    ''' result is (0, 0).
    ''' </summary>
    Friend Function LocationFromString(ByVal LocationStr As String) As Point
        Dim ZI As Integer, LocationSplit As String(), LocationText As String, Xvalid As Boolean, Yvalid As Boolean
        LocationText = LocationStr
        LocationText = Replace(LocationText, "{", "")
        LocationText = Replace(LocationText, "}", "")
        LocationSplit = Split(LocationText, ",")
        Xvalid = False
        Yvalid = False
        Dim Rslt As New Point(0, 0)
        For ZI = 0 To UBound(LocationSplit)
            ' A space after the comma makes " Y=20" fail this Like, so "{X=10, Y=20}" also gives
            ' (0, 0).
            If LocationSplit(ZI) Like "X=*" Then
                LocationSplit(ZI) = Replace(LocationSplit(ZI), "X=", "", , 1)
                Rslt.X = CInt(Val(LocationSplit(ZI)))
                Xvalid = True
            ElseIf LocationSplit(ZI) Like "Y=*" Then
                LocationSplit(ZI) = Replace(LocationSplit(ZI), "Y=", "", , 1)
                Rslt.Y = CInt(Val(LocationSplit(ZI)))
                Yvalid = True
            End If
        Next
        If Not (Xvalid And Yvalid) Then
            Rslt.X = 0
            Rslt.Y = 0
        End If
        Return Rslt
    End Function

    '+-------------------------------------------------------------------------------------
    '| This function loads the file as a CSV (comma separated value) file of strings
    Friend Function ReadCSVfile(ByVal FileName As String, ByVal HasHeaderRow As Boolean,
        ByRef HeaderRow() As String, ByRef DataRows As List(Of String()),
        Optional ByRef ErrMsg As String = "") As Boolean

        ' A missing or unreadable file throws from the TextFieldParser constructor. That lands
        ' here and returns False with ErrMsg set.
        Try

            ' Get ready to get the data...
            ReDim HeaderRow(-1)
            Dim CSV_Reader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName)
            CSV_Reader.TextFieldType = FileIO.FieldType.Delimited
            CSV_Reader.SetDelimiters(",")
            Dim CurrentRow() As String
            ' If the header line is malformed, it is skipped and the next good line becomes the
            ' header, because this flag is still True.
            Dim IsHeaderRow As Boolean = HasHeaderRow

            ' Read the file line by line...
            While Not CSV_Reader.EndOfData
                Try
                    If IsHeaderRow Then ' Set the list 'cause it's probably one of my files.
                        HeaderRow = CSV_Reader.ReadFields()
                        IsHeaderRow = False
                    Else
                        CurrentRow = CSV_Reader.ReadFields()
                        ' DataRows must already exist. New rows are appended to whatever it holds,
                        ' and it is never cleared.
                        DataRows.Add(CurrentRow)
                    End If
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    ' Skip malformed lines until a valid record is encountered.
                End Try
            End While
            CSV_Reader.Close()
            Return True

        Catch ex As Exception

            ErrMsg = ex.Message
            Return False

        End Try

    End Function

    '**** Modified on 20140115 - using StreamReader and StreamWriter classes ****
    Friend Function ReadTextFile(ByVal FileName As String, ByRef FileText As String, Optional ByRef ErrMsg As String = "") As Boolean

        ' FileText is left unchanged when the file is missing or the read fails.
        Dim sr As System.IO.StreamReader = Nothing
        Try

            If System.IO.File.Exists(FileName) Then
                sr = New System.IO.StreamReader(FileName)
                FileText = sr.ReadToEnd()
                sr.Close()
                ErrMsg = ""
                Return True
            Else
                ErrMsg = "File not found:  " & FileName
                Return False
            End If

        Catch ex As Exception

            ErrMsg = ex.Message
            If Not IsNothing(sr) Then sr.Close()
            Return False

        End Try

    End Function

    Public Function SetFocusWindow(ByVal ProcessName As String, Optional ByVal Delay As Integer = 0) As Boolean

        ' Only the first process with that name is used. MainWindowHandle is zero if it has no
        ' main window, and then SetForegroundWindow returns False.
        Dim AppProcess As Process = Process.GetProcessesByName(ProcessName).FirstOrDefault()
        If AppProcess IsNot Nothing Then

            ' Windows only lets this succeed under the foreground rules described above the
            ' declaration; otherwise the result is False.
            Return SetForegroundWindow(AppProcess.MainWindowHandle)

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' KeyName must start with a registry root name such as HKEY_CURRENT_USER, or SetValue throws
    ''' and this returns False. The value is stored as a string (REG_SZ).
    ''' </summary>
    Friend Function SetRegistryKeyValue(ByVal KeyName As String, ByVal ValueName As String, ByVal KeyValue As String, Optional ByRef ErrMsg As String = "") As Boolean

        Try

            ' Set the registry key value - using "Microsoft.Win32.Registry" Class.
            Microsoft.Win32.Registry.SetValue(KeyName, ValueName, KeyValue)

            ' Return the successful result.
            Return True

        Catch ex As Exception

            ' Error condition - return a null result.
            ErrMsg = ex.Message
            Return False

        End Try

    End Function

    Friend Function StringToDate(ByVal strDate As String, ByVal InvalidDate As Date) As Date
        If IsDate(strDate) Then
            Return CDate(strDate)
        Else
            Return InvalidDate
        End If
    End Function

    ''' <summary>
    ''' Keeps only digits, "-" and ",". Example: "{X=10,Y=-20}" becomes "10,-20", giving (10, -20).
    ''' </summary>
    Friend Function StringToPoint(ByVal strPoint As String) As Point
        Dim NumberString As String = ""
        Dim varArray() As String
        For I = 1 To strPoint.Length
            If IsNumeric(Mid(strPoint, I, 1)) Or (Mid(strPoint, I, 1) = "-") Or (Mid(strPoint, I, 1) = ",") Then
                NumberString = NumberString & Mid(strPoint, I, 1)
            End If
        Next
        varArray = Split(NumberString, ",")
        ' Anything other than exactly two comma-separated parts gives (0, 0).
        If varArray.Length <> 2 Then
            ReDim varArray(1)
            varArray(0) = CStr(0)
            varArray(1) = CStr(0)
        End If
        Return New Point(CInt(Val(varArray(0))), CInt(Val(varArray(1))))
    End Function

    ' THIS ROUTINE CONVERTS THE INPUT NUMBER STRING IN BASE 10 TO A DISPLAY STRING IN BASE 'N'.
    Friend Function ToBaseN(ByRef Base10 As String, ByRef N As Short) As String

        ' Example: "31" with N 16 gives "1F". Zero gives "", because the loop needs T > 0. A
        ' fractional input is rounded by CInt before conversion.
        Dim T As Integer
        Dim shDigit As Short
        Dim strDigit As String

        ' SEE IF THE BASE IS VALID...
        If N < 2 Or N > 36 Then Return "<error>"

        ' SEE IF THE BASE 10 INPUT NUMBER IS VALID...
        If Val(Base10) < 0 Then Return "<error>"

        ' INITIALIZE TO BaseN STRING...
        ToBaseN = ""

        ' PROCESS THE ALGORITHM TILL ANSWER IS VALID...
        T = CInt(Val(Base10))
        Do While T > 0

            shDigit = CShort(T Mod N)
            Select Case shDigit
                Case 0 To 9
                    ' 0 to 9 map to "0" to "9", and 10 to 35 map to "A" to "Z".
                    strDigit = CStr(Chr(shDigit + 48))
                Case Else
                    strDigit = CStr(Chr(shDigit + 65 - 10))
            End Select

            ' COLLECT ANOTHER STRING ELEMENT FROM LEFT SIDE OF ToBase
            ToBaseN = strDigit + ToBaseN

            ' INDEX THE VALUE TO BE CONVERTED...
            T = T \ N

        Loop
        Return ToBaseN

    End Function

    '20120817 - Used on the SWRtoR1 program.
    Friend Function WebSiteIsAvailable(ByVal WebURL As String, Optional ByRef ErrMsg As String = "") As Boolean

        ' Any HTTP error status raises WebException, so it returns False. A malformed URL throws
        ' from Create, which is not a WebException, and propagates.
        Try

            ' create a webrequest object for the specified url
            Dim webRequestObject As System.Net.WebRequest = System.Net.WebRequest.Create(WebURL)
            ' get the webresponse
            Dim webResponseObject As System.Net.WebResponse = webRequestObject.GetResponse
            ' if no error has occured by now, everything is ok.
            webResponseObject.Close()
            Return True

        Catch ex As System.Net.WebException

            If Not IsNothing(ex.Response) Then ex.Response.Close()
            ErrMsg = ex.Message
            Return False

        End Try

    End Function
    '20120108 - Used on the PlotSWR sreen capture - see DeviceText.vb, DeviceGraphics.vb, and DevicePostScript.vb
    Friend Function WindowIsOnScreen(ByRef frm As Form) As Boolean

        ' Checks if the form lies within the working area of any screen (multiple monitors included)...

        Dim winrect As Rectangle = frm.Bounds
        ' True only when the form lies wholly inside one screen's working area. A form spanning
        ' two monitors gives False.
        Dim isVisible As Boolean = False
        For Each OneScreen As Screen In Screen.AllScreens
            isVisible = isVisible Or OneScreen.WorkingArea.Contains(winrect)
        Next
        Return isVisible

    End Function
    '**** Modified on 20140115 - using StreamReader and StreamWriter classes ****
    Friend Function WriteTextFile(ByVal FileName As String, ByVal FileText As String, Optional ByVal CreateDirectory As Boolean = False, Optional ByRef ErrMsg As String = "") As Boolean

        Dim sw As IO.StreamWriter = Nothing
        Dim WriteIt As Boolean = True
        ' FileName must contain a backslash. Otherwise iLoc is 0, Left gets -1 and throws, outside
        ' any Try.
        Dim iLoc As Integer = InStrRev(FileName, "\")
        Dim strFilePath As String = Left(FileName, iLoc - 1)

        ' Create the path if there were asked to.
        If Not IO.Directory.Exists(strFilePath) Then
            If CreateDirectory Then
                Try
                    ' The directory doesn't exist and we were apparently told to create it if it didn't exist.
                    IO.Directory.CreateDirectory(strFilePath)
                Catch ex As Exception
                    ErrMsg = "Error creating directory:  " & ex.Message
                    WriteTextFile = False
                    WriteIt = False
                End Try
            Else
                ' WriteIt stays True, so the write is still attempted. Its exception message then
                ' replaces this ErrMsg.
                ErrMsg = "Directory """ & strFilePath & """ cannot be found."
            End If
        End If

        If WriteIt Then
            Try
                ' Replaces any existing file. The text is written as UTF-8 with no byte order
                ' mark.
                sw = New IO.StreamWriter(FileName)
                sw.Write(FileText)
                sw.Close()
                ErrMsg = ""
                WriteIt = True
            Catch ex As Exception
                ErrMsg = ex.Message
                If Not IsNothing(sw) Then sw.Close()
                WriteIt = False
            End Try
        End If

        WriteTextFile = WriteIt

    End Function

#End Region

#Region " General-use Windows Form Functions and Subroutines "

    Friend Sub CenterForm(ByRef frm As System.Windows.Forms.Form)
        Dim X As Integer, Y As Integer
        ' Uses the primary screen's full bounds, taskbar included, and clamps to 0 when the form
        ' is larger than the screen.
        X = CInt((Screen.PrimaryScreen.Bounds.Width - frm.Width) / 2)
        If X < 0 Then X = 0
        Y = CInt((Screen.PrimaryScreen.Bounds.Height - frm.Height) / 2)
        If Y < 0 Then Y = 0
        frm.DesktopLocation = New System.Drawing.Point(X, Y)
    End Sub

    ''' <summary>
    ''' No clamping, so a form larger than r extends past its edges. r is in screen coordinates.
    ''' </summary>
    Friend Sub CenterFormInRectangle(ByRef f As Form, ByVal r As Rectangle)
        f.Left = CInt(r.Left + r.Width / 2 - (f.Width / 2))
        f.Top = CInt(r.Top + r.Height / 2 - (f.Height / 2))
    End Sub

    '+-----------------------------------------------------------------------------+
    '| This Sub terminates the program. It flags that an exit is in progress,
    '| closes all open forms, saves the settings if requested, and ends the
    '| application.
    '|
    Friend Sub ExitProgram(Optional ByVal SaveSettings As Boolean = False)

        ' Set before any form closes, so Closing handlers can tell a program exit from a normal
        ' close.
        ExitInProgress = True
        ' The loop relies on each Close removing form 0 from OpenForms. A form whose FormClosing
        ' handler cancels stays at index 0.
        While Application.OpenForms.Count > 0
            Application.OpenForms(0).Close()
        End While
        ' Must run before End, because End stops the process at once and no shutdown-time settings
        ' save follows.
        If SaveSettings Then My.Settings.Save()
        End

    End Sub

    ''' <summary>
    ''' LogException uses MyName, MyVersion, MyReleaseDate and MyDataPath, so this must run first.
    ''' With an empty MyDataPath, CreateDirectory("") throws while logging.
    ''' </summary>
    Friend Sub InitializeProgramInfo(Optional ByVal NrDots As Integer = 2, Optional ByVal InfoType As String = "")

        ' Initialize the program's release date, copyright, name, and version
        ' (some specific global variables sent to the general purpose arena)...
        InitializeProgramCopyright()
        InitializeProgramName()
        MyVersion = GetProgramVersion(NrDots)

        ' Initialize the standard program company information, or FENVEVIK standard
        ' company information if specifically requested via the InfoType parameter...
        If InfoType = "FENVEVIK" Then
            InitializeFENVEVIK()
        Else
            InitializeCompanyInformation()
        End If

    End Sub

    ''' <summary>
    ''' Appends to "&lt;MyName&gt; Error Log.txt" under MyDataPath and creates the folder if needed.
    ''' The dash and equals rules are as long as the header line.
    ''' </summary>
    Friend Sub LogException(ByVal ex As System.Exception, Optional ByVal DisplayError As Boolean = True)

        ' Setup the error message.
        Dim ErrMsg As String = MyName & " v" & MyVersion & " (" & MyReleaseDate & ") -- " & Format(Now, "yyyy-MM-dd HH:mm:ss (zzz)")
        Dim HeaderLength As Integer = ErrMsg.Length
        ErrMsg = ErrMsg & vbCrLf &
                StrDup(HeaderLength, "-") & vbCrLf &
                "Source:  " & ex.Source & vbCrLf &
                "Method:  " & ex.TargetSite.ToString & vbCrLf &
                "Type:  " & ex.GetType().ToString & vbCrLf & vbCrLf &
                "Message:  " & ex.Message & vbCrLf & vbCrLf &
                "StackTrace" & vbCrLf &
                "----------" & vbCrLf &
                ex.StackTrace & vbCrLf & vbCrLf & StrDup(HeaderLength, "=") & vbCrLf & vbCrLf & vbCrLf

        ' Make sure the directory exists for the error log file.
        If Not IO.Directory.Exists(MyDataPath) Then IO.Directory.CreateDirectory(MyDataPath)

        ' Log the error to a file.
        My.Computer.FileSystem.WriteAllText(MyDataPath & MyName & " Error Log.txt", ErrMsg, True)

        If DisplayError Then

            ' Display the error.
            MsgBox(ErrMsg, MsgBoxStyle.Information, "ERROR")

        End If

    End Sub

    ' This program is used to avoid the German locale in programs that use commas instead of decimal separators.
    Friend Sub SetInvariantCulture()

        ' The Default* properties govern threads created later. The current thread already exists,
        ' so its cultures are set directly below.
        Dim InvariantCulture As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
        System.Globalization.CultureInfo.DefaultThreadCurrentCulture = InvariantCulture
        System.Globalization.CultureInfo.DefaultThreadCurrentUICulture = InvariantCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = InvariantCulture
        System.Threading.Thread.CurrentThread.CurrentUICulture = InvariantCulture

    End Sub

    Friend Sub SetWindowPosition(ByVal NewPosition As Point, ByRef Window As Form)
        ' The window is restored first so that Width and Height are its normal size and Location
        ' takes effect.
        Window.WindowState = FormWindowState.Normal
        Dim ScreenPos As Rectangle = Screen.GetWorkingArea(NewPosition)
        ' Keeps the right and bottom edges inside the working area of the screen that holds the
        ' point. Example: X 1800, right edge 1920, width 400 gives X 1520. The Max step then keeps
        ' the left and top edges inside it too.
        Dim X As Integer = Math.Min(NewPosition.X, ScreenPos.Right - Window.Width)
        Dim Y As Integer = Math.Min(NewPosition.Y, ScreenPos.Bottom - Window.Height)
        X = Math.Max(X, ScreenPos.Left)
        Y = Math.Max(Y, ScreenPos.Top)
        Window.Location = New Point(X, Y)
    End Sub

    ''' <summary>
    ''' SleepTime is in seconds, so 1.5 sleeps 1500 ms. The calling thread is fully blocked, with no
    ''' repainting.
    ''' </summary>
    Friend Sub SuspendProgram(ByRef SleepTime As Double)

        Sleep(CInt(1000 * SleepTime))

    End Sub

    ' This sub suspends the program but allows time to releases other programs...
    Friend Sub TimeDelay(ByRef dt As Single, Optional ByRef EventsOK As Boolean = True)

        ' The wait below is a busy loop that runs for dt seconds at this priority. With EventsOK
        ' False no messages are pumped, so the windows don't respond until it ends.
        Dim OldPriority As System.Threading.ThreadPriority = System.Threading.Thread.CurrentThread.Priority
        System.Threading.Thread.CurrentThread.Priority = System.Threading.ThreadPriority.Highest

        ' SETUP THE VARIABLES:  CurrentTicks HOLDS THE # OF TICKS WHEN CALLED,
        Dim CurrentTicks As Double
        ' The deadline is kept in days. Example: dt = 2 with Timer at 3600 gives TodayDouble +
        ' 3602/86400. A dt of zero or less returns at once.
        Dim TodayDouble As Double = Today.ToOADate()
        Dim TimeSinceMidnight As Double = DateAndTime.Timer

        ' UPON FIRST CALL TO ROUTINE, SET TodayDouble YYYYMMDD # TO TODAY'S DATE
        ' SINCE LAST MIDNIGHT, AND SET TimeSinceMidnight TO # OF SECONDS THAT
        ' HAVE ELAPSED SINCE MIDNIGHT OF THE FIRST DAY THAT THIS ROUTINE IS CALLED.

        ' FIRST CALL TO ROUTINE - SO INITIALIZE THESE VALUES...
        If DateTime.Compare(System.DateTime.FromOADate(TodayDouble), Today()) <> 0 Then

            ' IF TODAY'S DATE IS NOT TodayDouble, THEN MOVE TODAY'S DATE TO TodayDouble...
            TodayDouble = Today.ToOADate()
            TimeSinceMidnight = DateAndTime.Timer
        End If

        ' INIT CurrentTicks TO FUTURE ELAPSED TIME FROM NOW (IN DAYS).
        ' REST ASSURED A CALL TO HERE FOR LONGER THAN ONE DAY WILL NOT WORK WITHOUT
        ' ENHANCING THE FOLLOWING CODE LINE.
        CurrentTicks = TodayDouble + ((TimeSinceMidnight + dt) / 86400)

        ' ****** START OF THE PERSISTANCE OF TIME STATUS LOOP **********
        Do While DateTime.Compare(System.DateTime.FromOADate(Today.ToOADate() + (DateAndTime.Timer / 86400)), System.DateTime.FromOADate(CurrentTicks)) < 0
            ' Process events - so many as we can...
            If EventsOK Then Application.DoEvents()
        Loop

        System.Threading.Thread.CurrentThread.Priority = OldPriority

    End Sub

    '+-------------------------------------------------------------------------------+
    '| PURPOSE: Positions the specified window form such that it is "always on
    '|          screen" (i.e., the upper left hand corner of any window higher
    '|          than "5" TWIPS above the screen, 50% of the window width off to
    '|          the left of the screen, or more than 95% of the window right of
    '|          the right side of the screen, etc...).
    Friend Sub WindowOnScreen(ByRef frm As Form)

        ' Top of window is less then top of screen, so shove it down to the screen top.
        If (frm.Top < 0) Then
            ' Uses only the primary screen's bounds. A form taller or wider than the screen is
            ' pinned to 0.
            frm.Top = 0
        ElseIf (frm.Bottom > Screen.PrimaryScreen.Bounds.Height) Then
            frm.Top = Math.Max(Screen.PrimaryScreen.Bounds.Height - frm.Height, 0)
        End If

        ' Left side of window is less then left of screen, so shove it to the right.
        If (frm.Left < 0) Then
            frm.Left = 0
        ElseIf (frm.Right > Screen.PrimaryScreen.Bounds.Width) Then
            frm.Left = Math.Max(Screen.PrimaryScreen.Bounds.Width - frm.Width, 0)
        End If

    End Sub

#End Region

End Module
