Imports System.IO

''' <summary>
''' Holds the application's persisted state and the file I/O behind it. It locates the data
''' directory once, in the constructor. It reads and writes the per-instance settings files (.xmt)
''' and the JSON parameters-table cache, and it loads, converts and saves parameter sets (.amt).
''' </summary>
Public Class ClsFileMng
    Public Enum en_LocalDataPathResult
        PATH_OK
        PATH_NOTFOUND
        PATH_ERROR_ACCESS
    End Enum

    ''' <summary>
    ''' Assigned once in the constructor, so it always points inside whichever data directory was
    ''' found there, or is the bare file name when the search failed.
    ''' </summary>
    Public ReadOnly Property ParamsTablesCacheFilePath As String
    ''' <summary>
    ''' Replaced wholesale by LoadConfig on a successful read; otherwise it keeps this default
    ''' instance, which StoreConfig later writes out.
    ''' </summary>
    Public LocalStoreApp As New ClsStoreApp
    ''' <summary>
    ''' The set most recently loaded or saved; its Name seeds the initial folder and file name of
    ''' the open and save dialogs.
    ''' </summary>
    Public LocalStoreSet As New ClsStoreSet
    Public LocalStoreSetXml As New ClsStoreSetXml
    ''' <summary>
    ''' Never Nothing after LoadConfig or a successful StoreConfig, which both fall back to an empty
    ''' array.
    ''' </summary>
    Public ParamsTablesCache As ClsHwCom.FwParamsTable()

    ''' <summary>
    ''' A relative path ending in a backslash, resolved against the current directory that the
    ''' constructor sets; every file name is built by plain concatenation onto it.
    ''' </summary>
    Private LocalDataPath As String
    ''' <summary>
    ''' Read only by ShowErrMessage, so callers learn about a missing data directory only if they
    ''' call that method.
    ''' </summary>
    Private LocalDataPathResult As en_LocalDataPathResult

    Public Sub New()


        Try
            Dim MyAssemblyPath As String
            MyAssemblyPath = System.Reflection.Assembly.GetExecutingAssembly.Location()
            ' The current directory is moved to the assembly's folder so that the relative
            ' candidates below resolve the same way however the program was started.
            System.IO.Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(MyAssemblyPath))

            ' The candidates are tried in order and the first existing one wins; for an assembly
            ' in C:\X\bin\Debug, "..\..\data\" means C:\X\data\, which is preferred over
            ' C:\X\bin\data\ and C:\X\bin\Debug\data\.
            If Directory.Exists("..\..\data\") Then
                LocalDataPath = "..\..\data\"
                LocalDataPathResult = en_LocalDataPathResult.PATH_OK
            ElseIf Directory.Exists("..\data\") Then
                LocalDataPath = "..\data\"
                LocalDataPathResult = en_LocalDataPathResult.PATH_OK
            ElseIf Directory.Exists(".\data\") Then
                LocalDataPath = ".\data\"
                LocalDataPathResult = en_LocalDataPathResult.PATH_OK
            Else
                ' With no data folder the working directory is used, so loads and saves still
                ' proceed there, but the result records the failure.
                LocalDataPath = ".\"
                LocalDataPathResult = en_LocalDataPathResult.PATH_NOTFOUND
            End If
        Catch ex As Exception
            ' LocalDataPath is left unset here; VB concatenation treats Nothing as empty, so every
            ' file name below becomes relative to whatever the current directory is.
            LocalDataPathResult = en_LocalDataPathResult.PATH_ERROR_ACCESS
        End Try

        ParamsTablesCacheFilePath = LocalDataPath & "ParamsTablesCache.json"
    End Sub

    ''' <summary>
    ''' Returns True exactly when a message box was shown, letting a caller stop start-up after
    ''' reporting a missing or inaccessible data directory.
    ''' </summary>
    Public Function ShowErrMessage() As Boolean
        Dim result As Boolean = False

        Select Case LocalDataPathResult
            Case en_LocalDataPathResult.PATH_OK
                result = False
            Case en_LocalDataPathResult.PATH_NOTFOUND
                MsgBox("directory ""Data"" - Not found")
                result = True
            Case en_LocalDataPathResult.PATH_ERROR_ACCESS
                MsgBox("directory ""Data"" - wrong access")
                result = True
            Case Else
                MsgBox("Unknow Store Error")
                result = True
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Must run after FrmMain.Instance and its controls exist, because the loaded sections are
    ''' pushed into those controls.
    ''' </summary>
    Public Sub LoadConfig()
        Dim BF As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim FS As IO.Stream
        Dim Filename As String = ""
        Dim LctAppType As String

        ' The file name encodes run mode and instance number: remote mode with instance 2 gives
        ' "AppRtm_2.xmt", while local mode with instance 0 gives "App.xmt". StoreConfig builds the
        ' identical name so that each instance reads back its own file.
        LctAppType = IIf(My.Application.Run_mode = My.MyApplication.En_AppRunMode.REMOTE_USED, "AppRtm", "App")
        LctAppType &= IIf(My.Application.Run_MultiInst = 0, "", "_" & My.Application.Run_MultiInst.ToString)

        Try
            Filename = LocalDataPath & LctAppType & ".xmt"
            FS = IO.File.Open(Filename, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            MsgBox("directory ""Data"" : " & Filename & " - Not found")
            ' On a missing file the method returns before any control is configured and before the
            ' JSON cache is read.
            Exit Sub
        End Try
        Try
            LocalStoreApp = BF.Deserialize(FS)
        Catch
            ' A corrupt file leaves the default ClsStoreApp in place and only resets these four
            ' Mon.ISet entries to -1, the same values StoreConfig writes before saving.
            LocalStoreApp.Mon.ISet(0) = -1
            LocalStoreApp.Mon.ISet(1) = -1
            LocalStoreApp.Mon.ISet(2) = -1
            LocalStoreApp.Mon.ISet(3) = -1
        Finally
            FS.Close()
            FS.Dispose()
        End Try

        ' Files saved before a section existed deserialize with that member as Nothing; filling in
        ' defaults here keeps the AppSetting calls and StoreConfig's ForEach from hitting a null.
        If LocalStoreApp.Com Is Nothing Then LocalStoreApp.Com = New ClsStoreApp_Com
        If LocalStoreApp.Prm Is Nothing Then LocalStoreApp.Prm = New ClsStoreApp_Prm
        If LocalStoreApp.Mon Is Nothing Then LocalStoreApp.Mon = New ClsStoreApp_Mon
        If LocalStoreApp.Trc Is Nothing Then LocalStoreApp.Trc = New ClsStoreApp_Trc
        If LocalStoreApp.LinearizationFormConfig Is Nothing Then LocalStoreApp.LinearizationFormConfig = New List(Of TpLinTFnct_Config)

        ' Each control receives the section object itself, and the matching AppSettingUpdate calls
        ' in StoreConfig write the control state back into it.
        FrmMain.Instance.CrlComm.AppSetting(LocalStoreApp.Com)
        FrmMain.Instance.CrlParam_All.AppSetting(LocalStoreApp.Prm)
        FrmMain.Instance.CrlMonitor.AppSetting(LocalStoreApp.Mon)
        FrmMain.Instance.CltTrace.AppSetting(LocalStoreApp.Trc)

        ' TypeNameHandling.All writes $type entries for every object so that the FwParamsTable
        ' elements come back as their concrete types; the reader here and the writer in
        ' StoreConfig must use the same settings.
        Dim jsonSerializeSettings As New Newtonsoft.Json.JsonSerializerSettings With {
            .Formatting = Newtonsoft.Json.Formatting.Indented,
            .TypeNameHandling = Newtonsoft.Json.TypeNameHandling.All
        }
        Dim serializer = Newtonsoft.Json.JsonSerializer.CreateDefault(jsonSerializeSettings)
        Try
            Using sr As New StreamReader(ParamsTablesCacheFilePath)
                Using jtr As New Newtonsoft.Json.JsonTextReader(sr)
                    ParamsTablesCache = serializer.Deserialize(Of ClsHwCom.FwParamsTable())(jtr)
                End Using
            End Using
        Catch ex As Exception
            ' A missing or unreadable cache is only reported; ParamsTablesCache keeps its previous
            ' value, which can be Nothing on first start.
            MsgBox("ParamsTablesCache.json file not found or corrupted.")
        End Try
        If ParamsTablesCache Is Nothing Then
            ParamsTablesCache = {}
        End If
        ' The communication layer always receives a non-null array, possibly empty.
        FrmMain.Instance.CrlComm.vCom.SetParamsCache(ParamsTablesCache)
    End Sub

    ''' <summary>
    ''' Must run while the FrmMain controls still exist, since the current values are pulled from
    ''' them before anything is written.
    ''' </summary>
    Public Sub StoreConfig()
        Dim BF As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim FS As IO.Stream
        Dim Filename As String = ""
        Dim LctAppType As String

        ' These four ISet entries are always saved as -1, whatever the monitor currently holds.
        LocalStoreApp.Mon.ISet(0) = -1
        LocalStoreApp.Mon.ISet(1) = -1
        LocalStoreApp.Mon.ISet(2) = -1
        LocalStoreApp.Mon.ISet(3) = -1

        ' Pulling control state into LocalStoreApp has to come before serialization, or the file
        ' would hold the values from the last load.
        FrmMain.Instance.CrlComm.AppSettingUpdate(LocalStoreApp.Com)
        FrmMain.Instance.CrlParam_All.AppSettingUpdate(LocalStoreApp.Prm)
        FrmMain.Instance.CrlMonitor.AppSettingUpdate(LocalStoreApp.Mon)
        FrmMain.Instance.CltTrace.AppSettingUpdate(LocalStoreApp.Trc)

        ' Each linearization config is asked to refresh itself before the binary write so that its
        ' latest state is included.
        LocalStoreApp.LinearizationFormConfig.ForEach(Sub(element) element.RequestUpdate())
        ParamsTablesCache = FrmMain.Instance.CrlComm.vCom.GetParamsCache()

        LctAppType = IIf(My.Application.Run_mode = My.MyApplication.En_AppRunMode.REMOTE_USED, "AppRtm", "App")
        LctAppType &= IIf(My.Application.Run_MultiInst = 0, "", "_" & My.Application.Run_MultiInst.ToString)

        Try
            Filename = LocalDataPath & LctAppType & ".xmt"
            ' FileMode.Create truncates an existing file, so a serialization failure below can
            ' leave a partly written settings file.
            FS = IO.File.Open(Filename, FileMode.Create)
        Catch ex As Exception
            MsgBox("directory ""Data"" : " & Filename & " - Not found")
            ' If the settings file cannot be opened, the JSON cache is not written either.
            Exit Sub
        End Try

        Try
            BF.Serialize(FS, LocalStoreApp)
        Catch ex As Exception
            Debug.Assert(False, "Exception while serializing configuration " & ex.Message)
            MsgBox("Unable to save configuration " & Filename & " : " & ex.Message)
        Finally
            FS.Close()
            FS.Dispose()
        End Try

        Dim jsonSerializeSettings As New Newtonsoft.Json.JsonSerializerSettings With {
            .Formatting = Newtonsoft.Json.Formatting.Indented,
            .TypeNameHandling = Newtonsoft.Json.TypeNameHandling.All
        }
        Dim serializer = Newtonsoft.Json.JsonSerializer.CreateDefault(jsonSerializeSettings)
        Try
            ' The cache file is overwritten in full; on failure the method exits before re-sending
            ' the cache to vCom.
            Using sw As New StreamWriter(File.Open(ParamsTablesCacheFilePath, FileMode.Create))
                Using jtw As New Newtonsoft.Json.JsonTextWriter(sw)
                    serializer.Serialize(jtw, ParamsTablesCache)
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Unable to save ParamsTablesCache.")
            Exit Sub
        End Try
        If ParamsTablesCache Is Nothing Then
            ParamsTablesCache = {}
        End If
        FrmMain.Instance.CrlComm.vCom.SetParamsCache(ParamsTablesCache)

    End Sub

    ''' <summary>
    ''' Reads two files: the AppXp file fills ParAR and the AppXm file fills MonAR. Because both are
    ''' ByRef and every deserialization error is swallowed, an array the caller passed in stays
    ''' unchanged when its file is missing or unreadable.
    ''' </summary>
    Public Sub LoadParMon(ByRef ParAR() As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow, ByRef MonAR() As ClsHwCom.MonitorSubscription)
        Dim BF As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim FS As IO.Stream
        Dim Filename As String = ""
        Dim LctAppType As String

        LctAppType = IIf(My.Application.Run_mode = My.MyApplication.En_AppRunMode.REMOTE_USED, "AppXpRtm", "AppXp")
        LctAppType &= IIf(My.Application.Run_MultiInst = 0, "", "_" & My.Application.Run_MultiInst.ToString)
        Try
            Filename = LocalDataPath & LctAppType & ".xmt"
            FS = IO.File.Open(Filename, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            MsgBox("directory ""Data"" : " & Filename & " - Not found")
            ' Setting the stream to Nothing makes the following Deserialize throw into the empty
            ' Catch, so a missing parameter file still lets the monitor file be tried.
            FS = Nothing
        End Try
        Try
            ParAR = BF.Deserialize(FS)
            FS.Close()
            FS.Dispose()
        Catch
        Finally
            If FS IsNot Nothing Then
                FS.Close()
                FS.Dispose()
            End If
        End Try

        ' The same instance suffix as LoadConfig applies; remote mode with instance 1 reads
        ' "AppXmRtm_1.xmt".
        LctAppType = IIf(My.Application.Run_mode = My.MyApplication.En_AppRunMode.REMOTE_USED, "AppXmRtm", "AppXm")
        LctAppType &= IIf(My.Application.Run_MultiInst = 0, "", "_" & My.Application.Run_MultiInst.ToString)
        Try
            Filename = LocalDataPath & LctAppType & ".xmt"
            FS = IO.File.Open(Filename, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            MsgBox("directory ""Data"" : " & Filename & " - Not found")
        End Try
        Try
            MonAR = BF.Deserialize(FS)
        Catch
        Finally
            If FS IsNot Nothing Then
                FS.Close()
                FS.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes ParAR and MonAR to the same two files LoadParMon reads; if the first file cannot be
    ''' created, the second is not written.
    ''' </summary>
    Public Sub StoreParMon(ByRef ParAR() As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow, ByRef MonAR() As ClsHwCom.MonitorSubscription)
        Dim BF As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim FS As IO.Stream
        Dim Filename As String = ""
        Dim LctAppType As String

        LctAppType = IIf(My.Application.Run_mode = My.MyApplication.En_AppRunMode.REMOTE_USED, "AppXpRtm", "AppXp")
        LctAppType &= IIf(My.Application.Run_MultiInst = 0, "", "_" & My.Application.Run_MultiInst.ToString)

        Try
            Filename = LocalDataPath & LctAppType & ".xmt"
            ' FileMode.Create replaces any previous contents of the parameter file.
            FS = IO.File.Open(Filename, FileMode.Create)
        Catch ex As Exception
            MsgBox("directory ""Data"" : " & Filename & " - Not found")
            Exit Sub
        End Try
        Try
            BF.Serialize(FS, ParAR)
        Catch ex As Exception
            Debug.Assert(False, "Config serialization failed.")
            MsgBox("Unable to save " & Filename & " : " & ex.Message)
        Finally
            FS.Close()
            FS.Dispose()
        End Try

        LctAppType = IIf(My.Application.Run_mode = My.MyApplication.En_AppRunMode.REMOTE_USED, "AppXmRtm", "AppXm")
        LctAppType &= IIf(My.Application.Run_MultiInst = 0, "", "_" & My.Application.Run_MultiInst.ToString)
        Try
            Filename = LocalDataPath & LctAppType & ".xmt"
            FS = IO.File.Open(Filename, FileMode.Create)
        Catch ex As Exception
            MsgBox("directory ""Data"" : " & Filename & " - Not found")
            Exit Sub
        End Try
        Try
            BF.Serialize(FS, MonAR)
        Catch ex As Exception
            MsgBox("Unable to save " & Filename & " : " & ex.Message)
        Finally
            FS.Close()
            FS.Dispose()
        End Try
    End Sub

#Region "Set .amt"
    ''' <summary>
    ''' Loading goes into a clone of RecPa, and RecPa is replaced only when LoadByFileName returns
    ''' OK, so a cancelled or failed load leaves the caller's set untouched.
    ''' </summary>
    Public Function Load(ofd_load As System.Windows.Forms.OpenFileDialog, ByRef RecPa As ClsStoreSet, demo As Boolean) As DialogResult
        Dim Result As DialogResult
        Dim LctLocalStoreSet As New ClsStoreSet

        LctLocalStoreSet = RecPa.Clone

        ofd_load.AddExtension = True
        ' The dialog reopens in the folder of the last loaded or saved set.
        If LocalStoreSet.Name <> "" Then
            ofd_load.InitialDirectory = Path.GetDirectoryName(LocalStoreSet.Name)
        End If
        ofd_load.FileName = LocalStoreSet.Name

        ofd_load.Multiselect = False
        ' Both .amt and .amty files can be selected.
        ofd_load.Filter = "File SOLVETRO Parameters(*.amt;*.amty) | *.amt;*.amty"
        ofd_load.Title = "Load SolneBex Set"
        Result = ofd_load.ShowDialog()
        If Result = DialogResult.OK Then
            ' Every result other than OK, including FILENOTCOMPATIBLE, is reported to the caller
            ' as Abort.
            Result = IIf(eFileResult.OK = LoadByFileName(ofd_load.FileName, LctLocalStoreSet, demo, 0, False, False), DialogResult.OK, DialogResult.Abort)
            If Result = DialogResult.OK Then
                RecPa = LctLocalStoreSet.Clone
            End If
        End If
        Return (Result)
    End Function

    ''' <summary>
    ''' The file is deserialized into LocalStoreSet. Then, depending on demo and mode, either the
    ''' whole set is copied into Recpa or only selected tables are merged into it. Any exception not
    ''' handled earlier, such as the file failing to open, returns FILENOTFOUD.
    ''' </summary>
    Public Function LoadByFileName(filename As String, ByRef Recpa As ClsStoreSet, demo As Boolean, mode As Integer, Ld_cal As Boolean, ld_cfg As Boolean) As eFileResult
        Dim BF As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim FSM As IO.Stream
        Dim ImportType As eImportType
        Dim Result As eFileResult

        Result = eFileResult.OK

        Try
            ' LocalStoreSet.Name is updated before the file is opened, so it names the new file
            ' even when the load fails.
            LocalStoreSet.Name = filename
            Dim Listname As String = Path.GetDirectoryName(LocalStoreSet.Name) & "\" & Path.GetFileNameWithoutExtension(LocalStoreSet.Name)
            LocalStoreSet.Param.ParmList = {}

            FSM = File.Open(LocalStoreSet.Name, FileMode.Open, FileAccess.Read)

            Dim Deserialized As Object = Nothing
            Try
                BF.Binder = New NewTyesResolver()
                ' The current type binder is tried first. On failure the stream is rewound to its
                ' start and read again with the legacy binder; only when both fail is FILEERROR
                ' returned.
                Deserialized = BF.Deserialize(FSM)
            Catch ex As Exception
                Try
                    FSM.Seek(0, SeekOrigin.Begin)
                    BF.Binder = New LegacyTyesResolver()
                    Deserialized = BF.Deserialize(FSM)
                Catch exEx As Exception
                    FSM.Close()
                    FSM.Dispose()
                    Return (eFileResult.FILEERROR)
                End Try
            End Try

            FSM.Close()
            FSM.Dispose()


            If Not IsNothing(Deserialized) Then
                If TypeOf Deserialized Is LegacyParams.ClsStoreSet Then
                    ' Sets in the legacy format are converted to the current ClsStoreSet right
                    ' after loading, so all later code sees one type.
                    LocalStoreSet = CType(Deserialized, LegacyParams.ClsStoreSet).ToNewVersion()
                Else
                    LocalStoreSet = Deserialized
                End If
            Else
                Return (eFileResult.FILEERROR)
            End If


            If demo Then
                Recpa = LocalStoreSet.Clone
                ' Demo mode copies the loaded set as a whole and returns the function's default
                ' value, OK, without updating LastFullCfgName.
                Exit Function
            Else
                If mode = 0 Then

                    ' Mode 0 lets developers choose both the match mode and the tables; any other
                    ' user level always imports only the configuration table, matched by name.
                    If FrmMain.Instance.Ctlr_Userlevel_Main.ChkUserLevel(SolneBex.Ctlr_Userlevel.enUI_Level.DEVELOPER) Then
                        FrmLoadParmMode.ShowDialog()
                        If FrmLoadParmMode.DialogResult = DialogResult.OK Then
                            ' An index outside 0 and 1 leaves ImportType at its default, ByName.
                            Select Case FrmLoadParmMode.Cbx_LoadMode.SelectedIndex
                                Case 0
                                    ImportType = eImportType.ByName
                                Case 1
                                    ImportType = eImportType.ByIndex
                            End Select

                            ' An index outside 0 to 2 leaves TabID empty, so no table is selected
                            ' for import.
                            Dim TabID() As IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID = {}
                            Select Case FrmLoadParmMode.Cbx_LoadTypeSet.SelectedIndex
                                Case 0
                                    TabID = {IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CFG}
                                Case 1
                                    TabID = {IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CALIB}
                                Case 2
                                    TabID = {IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CALIB, IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CFG}
                            End Select

                            Dim success = ImportParameters(LocalStoreSet, Recpa, ImportType, TabID, False)
                            Result = IIf(success, eFileResult.OK, eFileResult.FILENOTCOMPATIBLE)
                        Else
                            ' Cancelling the mode dialog is reported as FILEERROR, and Recpa is
                            ' left as it was.
                            Result = eFileResult.FILEERROR
                        End If
                        FrmLoadParmMode.Dispose()

                    Else
                        Dim success = ImportParameters(LocalStoreSet, Recpa, eImportType.ByName, {IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CFG}, False)
                        Result = IIf(success, eFileResult.OK, eFileResult.FILENOTCOMPATIBLE)
                    End If
                Else
                    ' Any non-zero mode builds the table list from the two flags and imports with
                    ' force set, so incompatibilities are not shown to the user.
                    Dim fc = New List(Of IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID)
                    If Ld_cal Then fc.Add(IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CALIB)
                    If ld_cfg Then fc.Add(IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID.FRM_TAB_TP_CFG)

                    If fc.Count > 0 Then
                        ImportParameters(LocalStoreSet, Recpa, eImportType.ByName, fc.ToArray, True)
                    Else
                        ' Asking for neither calibration nor configuration is reported as
                        ' FILENOTFOUD.
                        Result = eFileResult.FILENOTFOUD
                    End If
                End If

            End If

            LocalStoreApp.LastFullCfgName = filename
        Catch ex As Exception
            Result = eFileResult.FILENOTFOUD
        End Try
        Return (Result)

    End Function

    ''' <summary>
    ''' A failed save shows a message, while a cancelled dialog does nothing.
    ''' </summary>
    Public Sub Store(sfd_save As System.Windows.Forms.SaveFileDialog, ByRef Recpa As ClsStoreSet)
        sfd_save.AddExtension = True
        If LocalStoreSet.Name <> "" Then
            sfd_save.InitialDirectory = Path.GetDirectoryName(LocalStoreSet.Name)
        End If
        sfd_save.FileName = Path.GetFileName(LocalStoreSet.Name)
        sfd_save.Filter = "File SOLVETRO Parameters (*.amt)|*.amt"
        sfd_save.CreatePrompt = False
        sfd_save.Title = "Save SolneBex Set"
        If (sfd_save.ShowDialog() = DialogResult.OK) Then
            If Not StoreByFileName(sfd_save.FileName, Recpa) Then
                MsgBox("Unable to save " & sfd_save.FileName)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every step through setting LastFullCfgName has succeeded; any
    ''' exception yields False without a message.
    ''' </summary>
    Public Function StoreByFileName(filename As String, ByRef Recpa As ClsStoreSet) As Boolean
        Dim Result As Boolean = False

        Try
            LocalStoreSet.Name = filename
            Dim SetName = Path.GetFileNameWithoutExtension(LocalStoreSet.Name)

            Try
                ' A failure while stamping the metadata, for example while reading the firmware
                ' version from vCom, is ignored and the save goes on.
                LocalStoreSet.SaveDate = Now
                LocalStoreSet.VersionSOLVETRO = My.Application.Info.Version.ToString
                LocalStoreSet.VersionFW = FrmMain.Instance.CrlComm.vCom.VersFw
            Catch ex As Exception

            End Try

            ReDim LocalStoreSet.Param.ParmList(Recpa.Param.ParmList.Length - 1)
            ' The rows are cloned one by one, so later edits to Recpa do not change the set that
            ' was saved.
            LocalStoreSet.Param.ParmList = Recpa.Param.ParmList.Select(Function(row) row.Clone()).ToArray()

            Serializer.SerializeParams_OldFormat(".\", LocalStoreSet)
            Serializer.Serialize_NewFormat(".\", LocalStoreSet)

            ' LastFullCfgName lives in LocalStoreApp, so it becomes persistent only when
            ' StoreConfig next runs.
            LocalStoreApp.LastFullCfgName = filename

            Result = True
        Catch ex As Exception
        End Try

        Return (Result)
    End Function

    ''' <summary>
    ''' Merges the loaded set into the on-board set. Values are copied directly when the sets are
    ''' compatible or when force is set. Otherwise the user is shown the differences and may copy
    ''' anyway or, where a conversion exists, copy a converted set. Returns False when the user
    ''' declines.
    ''' </summary>
    Private Function ImportParameters(
        loaded As ClsStoreSet,
        onBoard As ClsStoreSet,
        mode As eImportType,
        tabs As IxdeDex.Communication.SOLVETROProtocol.en_CfgTabID(),
        force As Boolean) As Boolean

        ' An on-board set without a parameter list takes the loaded Param object and metadata as
        ' they are, with no compatibility check and regardless of tabs.
        If onBoard.Param.ParmList Is Nothing Then
            onBoard.Param = loaded.Param
            onBoard.Name = loaded.Name
            onBoard.VersionSOLVETRO = loaded.VersionSOLVETRO
            onBoard.VersionFW = loaded.VersionFW
            onBoard.SaveDate = loaded.SaveDate
            Return True
        End If

        Dim loadedImported = loaded.ToParameterSet()
        Dim onBoardImported = onBoard.ToParameterSet()
        Dim byIndex = (mode = eImportType.ByIndex)
        ' Only the requested tables are compared, matched by index or by name according to mode.
        Dim report = onBoardImported.CheckCompatibility(loadedImported, tabs, byIndex)

        If Not report.ErrorsFound Or force Then
            onBoardImported.CopyValuesFrom(loadedImported, tabs, byIndex)
            Return True
        End If

        Dim convertedSet As IxdeDex.FirmwareConfig.ParametersSet = Nothing
        Try
            ' Conversion targets the on-board firmware version; a converter that throws is treated
            ' the same as having no converter.
            convertedSet = Me.Convert(loadedImported, onBoardImported.VersionFW)
        Catch
        End Try
        Dim conversionAvailable As Boolean = Not IsNothing(convertedSet)
        Dim handleReportAnswer As DialogResult = HandleParametersIncompatibility(report, conversionAvailable)

        ' Retry from the dialog means "use the converted set"; it is re-checked, and the second
        ' dialog offers no further conversion.
        Dim useConverted As Boolean = (handleReportAnswer = DialogResult.Retry)
        If useConverted Then
            Dim report2 = onBoardImported.CheckCompatibility(convertedSet, tabs, byIndex)
            handleReportAnswer = HandleParametersIncompatibility(report2, False)

        End If

        ' OK copies either the original or the converted set, whichever the user last accepted;
        ' any other answer aborts the import.
        If handleReportAnswer = DialogResult.OK Then
            If Not useConverted Then
                convertedSet = loadedImported
            End If
            onBoardImported.CopyValuesFrom(convertedSet, tabs, byIndex)
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' The first entry in Conversions whose CanConvert accepts the pair of versions performs the
    ''' conversion, so the order of that list decides which converter runs. Returns Nothing when
    ''' none applies.
    ''' </summary>
    Public Function Convert(paramsToConvert As IxdeDex.FirmwareConfig.ParametersSet, fwVersion As IxdeDex.FirmwareConfig.FirmwareVersion) As IxdeDex.FirmwareConfig.ParametersSet
        For Each conversion In IxdeDex.FirmwareConfig.FwParametersConverter.Conversions
            If conversion.CanConvert(paramsToConvert.VersionFW, fwVersion) Then
                Return conversion.Convert(paramsToConvert, fwVersion)
            End If
        Next

        Return Nothing
    End Function

    Private Shared Function HandleParametersIncompatibility(report As IxdeDex.FirmwareConfig.CompatibilityResult, allowConvert As Boolean) As DialogResult
        Dim nl = vbNewLine

        ' Each list becomes one newline-separated block of parameter names; NotFoundInSetA fills
        ' the "new" box and NotFoundInSetB fills the "lost" box.
        Dim lstNotin = String.Join(nl, report.NotFoundInSetA.Select(Function(row) row.Name))
        Dim lstLost = String.Join(nl, report.NotFoundInSetB.Select(Function(row) row.Name))
        Dim lstWrongType = String.Join(nl, report.TyeIncompatible.Select(Function(row) row.Name))

        ' allowConvert controls whether the dialog offers the option that returns Retry.
        Dim dlgr As New LoadResultMsgBox(allowConvert)
        dlgr.Txb_lost.Text = lstLost
        dlgr.Txb_new.Text = lstNotin
        dlgr.Txb_WrongType.Text = lstWrongType
        dlgr.ShowDialog()

        Return dlgr.DialogResult
    End Function

    ''' <summary>
    ''' The outcome of LoadByFileName, which Load reduces to a DialogResult.
    ''' </summary>
    Public Enum eFileResult
        OK
        FILEERROR
        FILENOTFOUD
        FILENOTCOMPATIBLE
    End Enum

    ''' <summary>
    ''' Whether loaded parameters are matched to on-board ones by name or by position.
    ''' </summary>
    Private Enum eImportType
        ByName
        ByIndex
    End Enum
#End Region
End Class
