' Gathers a snapshot of the local installation and reports it to a web service. The snapshot
' covers the paths from a settings INI, the version, the site list, active and deleted record
' counts from FoxPro tables, the OS version and license values read through a dynamically loaded
' native DLL. SOPLogData creates a fresh instance whose DoWork builds a LogData, POSTs it as JSON
' to My.Settings.LogServiceUrl, then passes the returned ResponseCodes to ShowSupportAgreement.
' The path fields are shared state: SetSettingsINIPathVars must run before SetDatabasePathVars,
' and both must run before any query or license lookup reads databasePath or documentPath.
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports IniFile
Imports ADODB
Public Class Logger
    ''' <summary>
    ''' ShowSupportAgreement reads this file's text as a date and suppresses the agreement when that
    ''' date is within 30 days of now.
    ''' </summary>
    Public Const supportAgreementFileLocation As String = "c:\users\public\second opinion\SAR.dat"

    ''' <summary>
    ''' These three imports let GetLicenseInfo load the licensing DLL at run time from a path it
    ''' picks, look up exports by name and release the module afterwards.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="LoadLibrary", CharSet:=CharSet.Unicode, SetLastError:=True)>
    Private Shared Function LoadLibrary(ByVal lpFileName As String) As IntPtr
    End Function

    <DllImport("kernel32.dll", EntryPoint:="FreeLibrary", SetLastError:=True)>
    Private Shared Function FreeLibrary(ByVal hModule As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetProcAddress", CharSet:=CharSet.Ansi, SetLastError:=True)>
    Private Shared Function GetProcAddress(ByVal hModule As IntPtr, ByVal procName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Each call starts from a new instance, so no paths carry over between calls. The enum
    ''' converts directly to Short: HasError gives -1 and Expired gives 3, and every defined value
    ''' fits.
    ''' </summary>
    Public Shared Function SOPLogData() As Short
        Dim inst As New Logger.instance
        Return CShort(inst.DoWork())
    End Function

    ''' <summary>
    ''' Holds the path fields that the private methods fill and read in sequence. The fields start
    ''' empty, so calling any reader before the Set methods leaves it with empty paths.
    ''' </summary>
    Public Class instance

#Region "Members"
        ''' <summary>
        ''' Empty until SetDatabasePathVars finds a DatabasePath key. It is the SourceDB of every
        ''' query and the folder that holds manager.lf8.
        ''' </summary>
        Private databasePath As String = ""
        Private documentPath As String = ""
        Private progDir As String = ""
        Private userPublicSecondOpinionDir As String = ""
        ''' <summary>
        ''' Left empty when neither candidate settings.ini exists, and SetDatabasePathVars then
        ''' skips reading entirely.
        ''' </summary>
        Private settingsINIPath As String = ""
#End Region

#Region "Private Methods"

        ''' <summary>
        ''' The two Set calls come first because every later step reads the paths they assign. Any
        ''' exception from a query propagates to DoWork, which returns HasError, so nothing is sent.
        ''' </summary>
        Private Function GetLogData() As LogData
            SetSettingsINIPathVars()
            SetDatabasePathVars()
            Dim rv As New LogData
            rv.DBPath = databasePath
            rv.DOCPath = documentPath
            rv.Version = GetVersionFromVersionINI()
            GetSiteInfo(rv)
            GetXDocRecordCount(rv)
            GetDeletedXDocRecordCount(rv)
            GetFolderRecordCount(rv)
            GetDeletedFolderRecordCount(rv)
            GetOSVersion(rv)
            GetLicenseInfo(rv)

            Return rv
        End Function

        ''' <summary>
        ''' The three excluded codes leave NoRecordOfSiteCode, Expired or any undefined value the
        ''' server returns as the only cases that reach the date check.
        ''' </summary>
        Private Sub ShowSupportAgreement(ByVal respCode As ResponseCodes, ByVal logData As LogData)
            If respCode <> ResponseCodes.HasError And
               respCode <> ResponseCodes.Unauthorized And
               respCode <> ResponseCodes.Unexpired Then
                Dim displayLicense As Boolean = True
                ' A missing or empty date file keeps displayLicense True.
                If File.Exists(supportAgreementFileLocation) Then
                    Dim DateStr As String = File.ReadAllText(supportAgreementFileLocation)
                    If Not String.IsNullOrEmpty(DateStr) Then
                        Dim LastDisplayed As New DateTime
                        ' If parsing fails, TryParse leaves LastDisplayed at DateTime.MinValue, so
                        ' the span is huge and the agreement is shown. A stored date 10 days old
                        ' gives ts.Days = 10 and suppresses it, while one 31 days old shows it. A
                        ' future date gives a negative span and suppresses it.
                        DateTime.TryParse(DateStr, LastDisplayed)
                        Dim ts As TimeSpan = Date.Now - LastDisplayed
                        If ts.Days <= 30 Then
                            displayLicense = False
                        End If
                    End If
                End If
                If displayLicense Then
                    Dim frm As New DisplayLicenseInfo2(respCode, logData)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Prefers the x86 Program Files copy of the DLL and falls back to the plain Program Files
        ''' path. If loading fails, the license fields keep their defaults. A missing export ends
        ''' the method early, but fields already set keep their values.
        ''' </summary>
        Private Sub GetLicenseInfo(ByRef logData As LogData)
            Dim fileName As String = "C:\Program Files (x86)\Second Opinion\Keylib32.dll"
            If Not File.Exists(fileName) Then
                fileName = "C:\Program Files\Second Opinion\Keylib32.dll"
            End If
            Dim hmod As IntPtr = LoadLibrary(fileName)
            If hmod = IntPtr.Zero Then
                Dim errorCode As Integer = Marshal.GetLastWin32Error()
            Else
                Try
                    ' Each export is resolved by name and wrapped in a delegate that must match
                    ' the native signature declared at the bottom of the class.
                    Dim hPpLfopen As IntPtr = GetProcAddress(hmod, "pp_lfopen")
                    If hPpLfopen = IntPtr.Zero Then
                        Exit Sub
                    End If
                    Dim ppLfopen As PpLfopenDelegate = Marshal.GetDelegateForFunctionPointer(hPpLfopen, GetType(PpLfopenDelegate))
                    Dim handle As Long
                    ' A return of 1 counts as success. The handle written back here is what the
                    ' later pp_getvarnum calls read from.
                    Dim result As Integer = ppLfopen(Path.Combine(databasePath, "manager.lf8"), 0, 1, "LICENSE_FILE_PASSWORD", handle)
                    If result = 1 Then
                        Dim hPpCompno As IntPtr = GetProcAddress(hmod, "pp_compno")
                        If hPpCompno = IntPtr.Zero Then
                            Exit Sub
                        End If
                        Dim ppCompno As PpCompnoDelegate = Marshal.GetDelegateForFunctionPointer(hPpCompno, GetType(PpCompnoDelegate))
                        logData.CDriveCompID = ppCompno(2, "", "c:\")

                        Dim hPpGetvarnum As IntPtr = GetProcAddress(hmod, "pp_getvarnum")
                        If hPpGetvarnum = IntPtr.Zero Then
                            Exit Sub
                        End If
                        Dim ppGetvarnum As PpGetvarnumDelegate = Marshal.GetDelegateForFunctionPointer(hPpGetvarnum, GetType(PpGetvarnumDelegate))
                        Dim lanCount As Integer
                        ' The count is stored only when the call reports 1, so a failed read
                        ' leaves AuthorizedLanCount at its default.
                        result = ppGetvarnum(handle, 5, lanCount)
                        If result = 1 Then logData.AuthorizedLanCount = lanCount.ToString
                        Dim authComponents As Integer
                        ' The value read here is treated as a bit mask, and each tested bit
                        ' appends its label plus a comma. For example, 18 (2 + 16) yields
                        ' "Communications,128bit Encryption," before trimming. Bits not tested
                        ' here, such as 1, 8 or 2048, add nothing.
                        result = ppGetvarnum(handle, 10, authComponents)
                        If result = 1 Then
                            If (authComponents And 2) > 0 Then 'K_COMMUNICATIONS 2
                                logData.AuthorizedComponents &= "Communications,"
                            End If
                            If (authComponents And 16) > 0 Then 'K_ENCRYPTION128 16
                                logData.AuthorizedComponents &= "128bit Encryption,"
                            End If
                            If (authComponents And 32) > 0 Then 'K_DEVTOOLS 32
                                logData.AuthorizedComponents &= "Development Tools,"
                            End If
                            If (authComponents And 64) > 0 Then 'K_MULT_VIDCAP 64
                                logData.AuthorizedComponents &= "Multi-Video Capture Control,"
                            End If
                            If (authComponents And 128) > 0 Then 'K_DS_FILTERS 128
                                logData.AuthorizedComponents &= "After Capture Filters,"
                            End If
                            If (authComponents And 256) > 0 Then 'K_EXPERT_EDITION 256
                                logData.AuthorizedComponents &= "Expert Edition,"
                            End If
                            If (authComponents And 512) > 0 Then 'K_ZIMBRA_LINK 512
                                logData.AuthorizedComponents &= "ZimbraLink,"
                            End If
                            If (authComponents And 1024) > 0 Then
                                logData.AuthorizedComponents &= "Asform,"
                            End If
                            If (authComponents And 4096) > 0 Then 'K_DIAGRAM 4096
                                logData.AuthorizedComponents &= "Asdiagram,"
                            End If
                            ' Drops only the trailing comma. When no tested bit is set, the
                            ' property stays Nothing.
                            If Not String.IsNullOrEmpty(logData.AuthorizedComponents) Then
                                logData.AuthorizedComponents = logData.AuthorizedComponents.TrimEnd(",")
                            End If
                        End If
                    End If
                Finally
                    ' Runs on every path, including the early Exit Sub returns, so the module is
                    ' released once the delegates are finished with.
                    FreeLibrary(hmod)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Serializes the whole LogData, so its property names become the JSON keys the service
        ''' receives. ContentLength is the UTF-8 byte count, not the character count, which differs
        ''' for non-ASCII text. Any exception becomes HasError: network failures, HTTP error
        ''' statuses (GetResponse throws a WebException for those) and a null deserialization
        ''' result, such as a body of "null", which makes the ResponseCode access throw. A reply
        ''' without ResponseCode deserializes to 0, which is Unauthorized.
        ''' </summary>
        Private Function SendLogData(ByVal logData As LogData) As ResponseCodes
            Try
                Dim url As String = My.Settings.LogServiceUrl
                Dim strData As String = JsonConvert.SerializeObject(logData)
                Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(strData)

                Dim request As WebRequest = System.Net.WebRequest.Create(url)
                request.Method = "POST"
                request.ContentType = "application/json"
                ' Must be set before GetRequestStream is opened.
                request.ContentLength = data.Length
                Dim stream As Stream = request.GetRequestStream()
                stream.Write(data, 0, data.Length)
                stream.Close()
                Dim response As WebResponse = request.GetResponse()
                stream = response.GetResponseStream()
                Dim readStream As StreamReader
                readStream = New StreamReader(stream)
                Dim responseData As String = readStream.ReadToEnd()
                readStream.Close()
                stream.Close()
                response.Close()
                Dim respClass As SendLogDataResponseClass = JsonConvert.DeserializeObject(Of SendLogDataResponseClass)(responseData)
                Return respClass.ResponseCode
            Catch ex As Exception
                Return ResponseCodes.HasError
            End Try
        End Function

        ''' <summary>
        ''' Reads userPublicSecondOpinionDir, so it depends on SetSettingsINIPathVars having run.
        ''' Key names are matched case-insensitively, the last matching key wins, and a missing file
        ''' returns "".
        ''' </summary>
        Private Function GetVersionFromVersionINI() As String
            Dim rv As String = ""
            Dim versionINIPath As String = Path.Combine(userPublicSecondOpinionDir, "version.ini")
            If File.Exists(versionINIPath) Then
                Dim versionIni As New IniFile.IniFile(versionINIPath, False)
                For Each key In versionIni.GetKeys("VersionInfo")
                    Select Case LCase(key.Name)
                        Case "currentversion"
                            rv = key.value
                    End Select
                Next
            End If

            Return rv
        End Function

        ''' <summary>
        ''' Reads DatagroupID from the SiteInfo section of global.dat when that file exists. The
        ''' site-table query runs either way.
        ''' </summary>
        Private Sub GetSiteInfo(ByRef logData As LogData)
            Dim globalPath As String = Path.Combine(documentPath, "global.dat")
            If File.Exists(globalPath) Then
                Dim globalIni As New IniFile.IniFile(globalPath, False)
                For Each key In globalIni.GetKeys("SiteInfo")
                    Select Case LCase(key.Name)
                        Case "datagroupid"
                            logData.DatagroupID = key.value
                    End Select
                Next
            End If

            GetSiteInfoFromXSiteTable(logData)
        End Sub

        Private Sub GetOSVersion(ByRef logData As LogData)
            logData.OSVersion = Environment.OSVersion.Version.ToString
        End Sub

        ''' <summary>
        ''' Builds "id:name" pairs joined by commas from non-deleted rows, trimming each value. For
        ''' example, rows (" 1 ", "North ") and ("2", "South") give "1:North,2:South". Sites starts
        ''' as Nothing, and concatenating onto Nothing is valid in VB.
        ''' </summary>
        Private Sub GetSiteInfoFromXSiteTable(ByRef logData As LogData)
            ' With Deleted=No the driver includes rows marked deleted, so the explicit deleted()
            ' predicates in these queries are what separate active rows from deleted ones.
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim cn As Connection = New ADODB.ConnectionClass
            cn.Open(connectionString)
            Try
                Dim cmd As New CommandClass
                cmd.ActiveConnection = cn
                cmd.CommandText = "SELECT ste_id,ste_nm FROM xsite where not deleted()"
                Dim rs As Recordset = cmd.Execute()
                Do Until rs.EOF = True

                    logData.Sites &= rs.Fields("ste_id").Value.ToString.Trim & ":" & rs.Fields("ste_nm").Value.ToString.Trim & ","
                    rs.MoveNext()
                Loop
                If Not String.IsNullOrEmpty(logData.Sites) Then
                    logData.Sites = logData.Sites.TrimEnd(",")
                End If
                rs.Close()
                rs = Nothing
            Finally
                cn.Close()
            End Try
            cn = Nothing
        End Sub

        ''' <summary>
        ''' This and the next three counters share one pattern: each opens its own connection, runs
        ''' a single count(*) and stores the result only when a row comes back.
        ''' </summary>
        Private Sub GetDeletedXDocRecordCount(ByRef logData As LogData)
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim cn As Connection = New ADODB.ConnectionClass
            cn.Open(connectionString)
            Try
                Dim cmd As New CommandClass
                cmd.ActiveConnection = cn
                cmd.CommandText = "SELECT count(*) AS RecordCount FROM xdoc where deleted()"
                Dim rs As Recordset = cmd.Execute()
                ' count(*) returns one row, and the EOF guard keeps DeletedDocCount at 0 if none
                ' arrives.
                If Not rs.EOF = True Then logData.DeletedDocCount = CInt(rs.Fields("RecordCount").Value)
                rs.Close()
                rs = Nothing
            Finally
                cn.Close()
            End Try
            cn = Nothing
        End Sub

        Private Sub GetXDocRecordCount(ByRef logData As LogData)
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim cn As Connection = New ADODB.ConnectionClass
            cn.Open(connectionString)
            Try
                Dim cmd As New CommandClass
                cmd.ActiveConnection = cn
                cmd.CommandText = "SELECT count(*) AS RecordCount FROM xdoc where not deleted()"
                Dim rs As Recordset = cmd.Execute()
                If Not rs.EOF = True Then logData.ActiveDocCount = CInt(rs.Fields("RecordCount").Value)
                rs.Close()
                rs = Nothing
            Finally
                cn.Close()
            End Try
            cn = Nothing
        End Sub

        Private Sub GetFolderRecordCount(ByRef logData As LogData)
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim cn As Connection = New ADODB.ConnectionClass
            cn.Open(connectionString)
            Try
                Dim cmd As New CommandClass
                cmd.ActiveConnection = cn
                cmd.CommandText = "SELECT count(*) AS RecordCount FROM folder where not deleted()"
                Dim rs As Recordset = cmd.Execute()
                If Not rs.EOF = True Then logData.ActiveFolCount = CInt(rs.Fields("RecordCount").Value)
                rs.Close()
                rs = Nothing
            Finally
                cn.Close()
            End Try
            cn = Nothing
        End Sub

        Private Sub GetDeletedFolderRecordCount(ByRef logData As LogData)
            Dim connectionString As String = "Driver={Microsoft Visual FoxPro Driver};UID=;PWD=;SourceDB=" & databasePath & ";SourceType=DBF;Exclusive=No;BackgroundFetch=Yes;Collate=Machine;Null=No;Deleted=No;"
            Dim cn As Connection = New ADODB.ConnectionClass
            cn.Open(connectionString)
            Try
                Dim cmd As New CommandClass
                cmd.ActiveConnection = cn
                cmd.CommandText = "SELECT count(*) AS RecordCount FROM folder where deleted()"
                Dim rs As Recordset = cmd.Execute()
                If Not rs.EOF = True Then logData.DeletedFolCount = CInt(rs.Fields("RecordCount").Value)
                rs.Close()
                rs = Nothing
            Finally
                cn.Close()
            End Try
            cn = Nothing
        End Sub

        ''' <summary>
        ''' Checks settings.ini in the public folder first, then in the Program Files install
        ''' folder. Under a 32-bit process on 64-bit Windows, the ProgramFiles special folder
        ''' resolves to the x86 directory.
        ''' </summary>
        Private Sub SetSettingsINIPathVars()
            progDir = GetProgFileDirectory()
            userPublicSecondOpinionDir = "c:\users\public\second opinion\"
            settingsINIPath = Path.Combine(userPublicSecondOpinionDir, "settings.ini")
            If Not File.Exists(settingsINIPath) Then
                settingsINIPath = Path.Combine(progDir, "settings.ini")
                If Not File.Exists(settingsINIPath) Then
                    settingsINIPath = ""
                End If
            End If
        End Sub

        Private Function GetProgFileDirectory() As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), "Second Opinion")
        End Function

        ''' <summary>
        ''' Only the Locations section is read, with key names matched case-insensitively. A key
        ''' that is absent leaves its path as "".
        ''' </summary>
        Private Sub SetDatabasePathVars()
            If Not String.IsNullOrEmpty(settingsINIPath) Then
                Dim INIObj As New IniFile.IniFile(settingsINIPath, False)
                For Each key In INIObj.GetKeys("Locations")
                    Select Case LCase(key.Name)
                        Case "databasepath"
                            databasePath = key.value
                        Case "documentpath"
                            documentPath = key.value
                    End Select
                Next
            End If
        End Sub

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Runs the whole pipeline: build, send, then decide on the agreement from the same
        ''' response. A send failure returns HasError, which ShowSupportAgreement ignores. An
        ''' exception while gathering data skips both sending and display.
        ''' </summary>
        Public Function DoWork() As ResponseCodes
            Try
                Dim ld As LogData = GetLogData()
                Dim rv As ResponseCodes = SendLogData(ld)
                ShowSupportAgreement(rv, ld)
                Return rv
            Catch ex As Exception
                Return ResponseCodes.HasError
            End Try
        End Function

#End Region
        ''' <summary>
        ''' Shape of the JSON reply; only ResponseCode is read.
        ''' </summary>
        Public Class SendLogDataResponseClass
            Public Property ResponseCode As ResponseCodes
        End Class
        ''' <summary>
        ''' Serialized as-is by SendLogData, so renaming a property changes the payload the service
        ''' receives.
        ''' </summary>
        Public Class LogData
            Public Property DatagroupID As String
            Public Property Sites As String
            Public Property Version As String
            Public Property DBPath As String
            Public Property DOCPath As String
            Public Property ActiveDocCount As Integer
            Public Property ActiveFolCount As Integer
            Public Property DeletedDocCount As Integer
            Public Property DeletedFolCount As Integer
            Public Property OSVersion As String
            Public Property AuthorizedLanCount As Integer
            Public Property AuthorizedComponents As String
            Public Property CDriveCompID As String
        End Class

    End Class

    ''' <summary>
    ''' These signatures must match the native exports, since GetDelegateForFunctionPointer calls
    ''' through them without checking. The ByRef parameters carry results back from the DLL.
    ''' </summary>
    Private Delegate Function PpCompnoDelegate(cnotype As Int32, filename As String, hard_drive As String) As Int32
    Private Delegate Function PpGetvarnumDelegate(handle As Int32, var_no As Int32, ByRef value As Int32) As Int32
    Private Delegate Function PpLfopenDelegate(filename As String, lfflags As Int32, lftype As Int32, password As String, ByRef handle As Int32) As Int32

    ''' <summary>
    ''' Most values come from the service reply. HasError is also returned locally for any failure
    ''' before or during the send. Only NoRecordOfSiteCode and Expired, among the named values, can
    ''' lead ShowSupportAgreement on to its date check.
    ''' </summary>
    Enum ResponseCodes As Integer
        HasError = -1
        Unauthorized = 0
        NoRecordOfSiteCode = 1
        Unexpired = 2
        Expired = 3
    End Enum

End Class
