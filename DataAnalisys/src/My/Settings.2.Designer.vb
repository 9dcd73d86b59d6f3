Option Strict On
Option Explicit On

Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.13.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "Funzione automatica di salvataggio My.Settings"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property download_date() As String
            Get
                Return CType(Me("download_date"),String)
            End Get
            Set
                Me("download_date") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property download_logger_name() As String
            Get
                Return CType(Me("download_logger_name"),String)
            End Get
            Set
                Me("download_logger_name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property download_event_name() As String
            Get
                Return CType(Me("download_event_name"),String)
            End Get
            Set
                Me("download_event_name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property download_session_name() As String
            Get
                Return CType(Me("download_session_name"),String)
            End Get
            Set
                Me("download_session_name") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property file_channels_configuration() As String
            Get
                Return CType(Me("file_channels_configuration"),String)
            End Get
            Set
                Me("file_channels_configuration") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://updates.example/public/Software/DataStudio/")>  _
        Public Property url_update_site() As String
            Get
                Return CType(Me("url_update_site"),String)
            End Get
            Set
                Me("url_update_site") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property auto_naming() As Boolean
            Get
                Return CType(Me("auto_naming"),Boolean)
            End Get
            Set
                Me("auto_naming") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property csv_export() As Boolean
            Get
                Return CType(Me("csv_export"),Boolean)
            End Get
            Set
                Me("csv_export") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ModalitaZoomVerticale() As String
            Get
                Return CType(Me("ModalitaZoomVerticale"),String)
            End Get
            Set
                Me("ModalitaZoomVerticale") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ChiaveAPI() As String
            Get
                Return CType(Me("ChiaveAPI"),String)
            End Get
            Set
                Me("ChiaveAPI") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property InformazioniDiSupportoAI() As String
            Get
                Return CType(Me("InformazioniDiSupportoAI"),String)
            End Get
            Set
                Me("InformazioniDiSupportoAI") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ContestoSupportoAI() As String
            Get
                Return CType(Me("ContestoSupportoAI"),String)
            End Get
            Set
                Me("ContestoSupportoAI") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property ProviderScelto() As String
            Get
                Return CType(Me("ProviderScelto"),String)
            End Get
            Set
                Me("ProviderScelto") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("YOUR_GEMINI_API_KEY")>  _
        Public Property ChiaveAPI_Gemini() As String
            Get
                Return CType(Me("ChiaveAPI_Gemini"),String)
            End Get
            Set
                Me("ChiaveAPI_Gemini") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ChiaveAPI_OpenAI() As String
            Get
                Return CType(Me("ChiaveAPI_OpenAI"),String)
            End Get
            Set
                Me("ChiaveAPI_OpenAI") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ModalitaGrafico() As String
            Get
                Return CType(Me("ModalitaGrafico"),String)
            End Get
            Set
                Me("ModalitaGrafico") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property csv_export_simple() As Boolean
            Get
                Return CType(Me("csv_export_simple"),Boolean)
            End Get
            Set
                Me("csv_export_simple") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property file_AIcontest() As String
            Get
                Return CType(Me("file_AIcontest"),String)
            End Get
            Set
                Me("file_AIcontest") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property IDContestSupportoAI() As Integer
            Get
                Return CType(Me("IDContestSupportoAI"),Integer)
            End Get
            Set
                Me("IDContestSupportoAI") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property URLChiamataAI_Gemini() As String
            Get
                Return CType(Me("URLChiamataAI_Gemini"),String)
            End Get
            Set
                Me("URLChiamataAI_Gemini") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property URLChiamataAI_ChatGPT() As String
            Get
                Return CType(Me("URLChiamataAI_ChatGPT"),String)
            End Get
            Set
                Me("URLChiamataAI_ChatGPT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("192.168.4.1")>  _
        Public Property wifiIPaddress() As String
            Get
                Return CType(Me("wifiIPaddress"),String)
            End Get
            Set
                Me("wifiIPaddress") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("9000")>  _
        Public Property wifiTCPport() As Integer
            Get
                Return CType(Me("wifiTCPport"),Integer)
            End Get
            Set
                Me("wifiTCPport") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property cloudPeriod() As Integer
            Get
                Return CType(Me("cloudPeriod"),Integer)
            End Get
            Set
                Me("cloudPeriod") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property cloudToken() As String
            Get
                Return CType(Me("cloudToken"),String)
            End Get
            Set
                Me("cloudToken") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://blynk.cloud")>  _
        Public Property cloudServer() As String
            Get
                Return CType(Me("cloudServer"),String)
            End Get
            Set
                Me("cloudServer") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property url_cloud_service() As String
            Get
                Return CType(Me("url_cloud_service"),String)
            End Get
            Set
                Me("url_cloud_service") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property dataset_default_folder() As String
            Get
                Return CType(Me("dataset_default_folder"),String)
            End Get
            Set
                Me("dataset_default_folder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property gps_trigger_latitudine() As String
            Get
                Return CType(Me("gps_trigger_latitudine"),String)
            End Get
            Set
                Me("gps_trigger_latitudine") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property gps_trigger_longitudine() As String
            Get
                Return CType(Me("gps_trigger_longitudine"),String)
            End Get
            Set
                Me("gps_trigger_longitudine") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property gps_trigger_lap_distance() As String
            Get
                Return CType(Me("gps_trigger_lap_distance"),String)
            End Get
            Set
                Me("gps_trigger_lap_distance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormValori_Width() As Integer
            Get
                Return CType(Me("FormValori_Width"),Integer)
            End Get
            Set
                Me("FormValori_Width") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormValori_Height() As Integer
            Get
                Return CType(Me("FormValori_Height"),Integer)
            End Get
            Set
                Me("FormValori_Height") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property FormValori_ColWidths() As String
            Get
                Return CType(Me("FormValori_ColWidths"),String)
            End Get
            Set
                Me("FormValori_ColWidths") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormValori_X() As Integer
            Get
                Return CType(Me("FormValori_X"),Integer)
            End Get
            Set
                Me("FormValori_X") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormValori_Y() As Integer
            Get
                Return CType(Me("FormValori_Y"),Integer)
            End Get
            Set
                Me("FormValori_Y") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property colorDatasetA() As String
            Get
                Return CType(Me("colorDatasetA"),String)
            End Get
            Set
                Me("colorDatasetA") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property colorDatasetB() As String
            Get
                Return CType(Me("colorDatasetB"),String)
            End Get
            Set
                Me("colorDatasetB") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property dataset_default_folder_b() As String
            Get
                Return CType(Me("dataset_default_folder_b"),String)
            End Get
            Set
                Me("dataset_default_folder_b") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property GPS_distanza_di_coerenza() As Single
            Get
                Return CType(Me("GPS_distanza_di_coerenza"),Single)
            End Get
            Set
                Me("GPS_distanza_di_coerenza") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property GPS_sequenza_di_coerenza() As Single
            Get
                Return CType(Me("GPS_sequenza_di_coerenza"),Single)
            End Get
            Set
                Me("GPS_sequenza_di_coerenza") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("15")>  _
        Public Property GPS_accelerazione_di_coerenza() As Single
            Get
                Return CType(Me("GPS_accelerazione_di_coerenza"),Single)
            End Get
            Set
                Me("GPS_accelerazione_di_coerenza") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property SpessoreTraiettoriaGPS() As Integer
            Get
                Return CType(Me("SpessoreTraiettoriaGPS"),Integer)
            End Get
            Set
                Me("SpessoreTraiettoriaGPS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property gps_trigger_radius() As String
            Get
                Return CType(Me("gps_trigger_radius"),String)
            End Get
            Set
                Me("gps_trigger_radius") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormLaps_X() As Integer
            Get
                Return CType(Me("FormLaps_X"),Integer)
            End Get
            Set
                Me("FormLaps_X") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormLaps_Y() As Integer
            Get
                Return CType(Me("FormLaps_Y"),Integer)
            End Get
            Set
                Me("FormLaps_Y") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormLaps_Width() As Integer
            Get
                Return CType(Me("FormLaps_Width"),Integer)
            End Get
            Set
                Me("FormLaps_Width") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormLaps_Height() As Integer
            Get
                Return CType(Me("FormLaps_Height"),Integer)
            End Get
            Set
                Me("FormLaps_Height") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property FormLaps_ColWidths() As String
            Get
                Return CType(Me("FormLaps_ColWidths"),String)
            End Get
            Set
                Me("FormLaps_ColWidths") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormMap_X() As Integer
            Get
                Return CType(Me("FormMap_X"),Integer)
            End Get
            Set
                Me("FormMap_X") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormMap_Y() As Integer
            Get
                Return CType(Me("FormMap_Y"),Integer)
            End Get
            Set
                Me("FormMap_Y") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormMap_Width() As Integer
            Get
                Return CType(Me("FormMap_Width"),Integer)
            End Get
            Set
                Me("FormMap_Width") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property FormMap_Height() As Integer
            Get
                Return CType(Me("FormMap_Height"),Integer)
            End Get
            Set
                Me("FormMap_Height") = value
            End Set
        End Property
    End Class
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.DataAnalisys.My.MySettings
            Get
                Return Global.DataAnalisys.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
