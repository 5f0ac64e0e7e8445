Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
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
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|\prc.sdf")>  _
        Public ReadOnly Property prcConnectionString() As String
            Get
                Return CType(Me("prcConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|\main.sdf")>  _
        Public ReadOnly Property mainConnectionString() As String
            Get
                Return CType(Me("mainConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public ReadOnly Property LogShowFilePath() As Boolean
            Get
                Return CType(Me("LogShowFilePath"),Boolean)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Setting_LogAutoOpen() As Boolean
            Get
                Return CType(Me("Setting_LogAutoOpen"),Boolean)
            End Get
            Set
                Me("Setting_LogAutoOpen") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2013-01-01")>  _
        Public Property Setting_dtpGetMap_from() As Date
            Get
                Return CType(Me("Setting_dtpGetMap_from"),Date)
            End Get
            Set
                Me("Setting_dtpGetMap_from") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2013-01-01")>  _
        Public Property Setting_dtpGetMap_to() As Date
            Get
                Return CType(Me("Setting_dtpGetMap_to"),Date)
            End Get
            Set
                Me("Setting_dtpGetMap_to") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("35.163038")>  _
        Public Property Setting_txtGetMap_lat() As String
            Get
                Return CType(Me("Setting_txtGetMap_lat"),String)
            End Get
            Set
                Me("Setting_txtGetMap_lat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("136.636963")>  _
        Public Property Setting_txtGetMap_lon() As String
            Get
                Return CType(Me("Setting_txtGetMap_lon"),String)
            End Get
            Set
                Me("Setting_txtGetMap_lon") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.5")>  _
        Public Property Setting_cboGetMap_Range() As String
            Get
                Return CType(Me("Setting_cboGetMap_Range"),String)
            End Get
            Set
                Me("Setting_cboGetMap_Range") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Setting_txtSetting_OutputFolder() As String
            Get
                Return CType(Me("Setting_txtSetting_OutputFolder"),String)
            End Get
            Set
                Me("Setting_txtSetting_OutputFolder") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setting_chkGetMap_smc() As Boolean
            Get
                Return CType(Me("Setting_chkGetMap_smc"),Boolean)
            End Get
            Set
                Me("Setting_chkGetMap_smc") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setting_chkGetMap_snd() As Boolean
            Get
                Return CType(Me("Setting_chkGetMap_snd"),Boolean)
            End Get
            Set
                Me("Setting_chkGetMap_snd") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setting_chkGetMap_sst() As Boolean
            Get
                Return CType(Me("Setting_chkGetMap_sst"),Boolean)
            End Get
            Set
                Me("Setting_chkGetMap_sst") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setting_chkGetMap_ssw() As Boolean
            Get
                Return CType(Me("Setting_chkGetMap_ssw"),Boolean)
            End Get
            Set
                Me("Setting_chkGetMap_ssw") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setting_chkGetMap_Output_PNG() As Boolean
            Get
                Return CType(Me("Setting_chkGetMap_Output_PNG"),Boolean)
            End Get
            Set
                Me("Setting_chkGetMap_Output_PNG") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setting_chkGetMap_Output_GRID() As Boolean
            Get
                Return CType(Me("Setting_chkGetMap_Output_GRID"),Boolean)
            End Get
            Set
                Me("Setting_chkGetMap_Output_GRID") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Colorset.dat")>  _
        Public ReadOnly Property File_Colorset() As String
            Get
                Return CType(Me("File_Colorset"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Setting_LoadAddressCsvPath() As String
            Get
                Return CType(Me("Setting_LoadAddressCsvPath"),String)
            End Get
            Set
                Me("Setting_LoadAddressCsvPath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("prc")>  _
        Public Property Setting_cboGetMap_prc_colorset() As String
            Get
                Return CType(Me("Setting_cboGetMap_prc_colorset"),String)
            End Get
            Set
                Me("Setting_cboGetMap_prc_colorset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property Setting_txtGetMap_Filter() As String
            Get
                Return CType(Me("Setting_txtGetMap_Filter"),String)
            End Get
            Set
                Me("Setting_txtGetMap_Filter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setting_chkSetting_cacheClear() As Boolean
            Get
                Return CType(Me("Setting_chkSetting_cacheClear"),Boolean)
            End Get
            Set
                Me("Setting_chkSetting_cacheClear") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property Setting_chkGetMap_prc() As Boolean
            Get
                Return CType(Me("Setting_chkGetMap_prc"),Boolean)
            End Get
            Set
                Me("Setting_chkGetMap_prc") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|\smc.sdf")>  _
        Public ReadOnly Property smcConnectionString() As String
            Get
                Return CType(Me("smcConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|\snd.sdf")>  _
        Public ReadOnly Property sndConnectionString() As String
            Get
                Return CType(Me("sndConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|\sst.sdf")>  _
        Public ReadOnly Property sstConnectionString() As String
            Get
                Return CType(Me("sstConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|\ssw.sdf")>  _
        Public ReadOnly Property sswConnectionString() As String
            Get
                Return CType(Me("sswConnectionString"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("smc")>  _
        Public Property Setting_cboGetMap_smc_colorset() As String
            Get
                Return CType(Me("Setting_cboGetMap_smc_colorset"),String)
            End Get
            Set
                Me("Setting_cboGetMap_smc_colorset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("snd")>  _
        Public Property Setting_cboGetMap_snd_colorset() As String
            Get
                Return CType(Me("Setting_cboGetMap_snd_colorset"),String)
            End Get
            Set
                Me("Setting_cboGetMap_snd_colorset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("sst")>  _
        Public Property Setting_cboGetMap_sst_colorset() As String
            Get
                Return CType(Me("Setting_cboGetMap_sst_colorset"),String)
            End Get
            Set
                Me("Setting_cboGetMap_sst_colorset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ssw")>  _
        Public Property Setting_cboGetMap_ssw_colorset() As String
            Get
                Return CType(Me("Setting_cboGetMap_ssw_colorset"),String)
            End Get
            Set
                Me("Setting_cboGetMap_ssw_colorset") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://joa.epi.bz/api/")>  _
        Public ReadOnly Property UrlBase() As String
            Get
                Return CType(Me("UrlBase"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property Setting_chkSetting_cacheOnly() As Boolean
            Get
                Return CType(Me("Setting_chkSetting_cacheOnly"),Boolean)
            End Get
            Set
                Me("Setting_chkSetting_cacheOnly") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.JaxaOpenAPITool.My.MySettings
            Get
                Return Global.JaxaOpenAPITool.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
