Imports System.IO

''' <summary>
''' Runs a test body in SOF mode. The module picks its mode from the entry assembly's name, so the
''' body runs in an application domain whose entry assembly is the SOF Master program, started there
''' first: it shows its expiry message and shuts down, as every start does.
''' </summary>
Public NotInheritable Class SofMode
    Private Shared mDomain As AppDomain

    ''' <summary>Writes the program's .config beside it, pointing the addresses at the server stand-in.</summary>
    Public Shared Function WriteConfig() As String
        ModuleHost.Prepare()
        Dim local As String = "http://127.0.0.1:" & ModuleHost.Port
        ' The settings are read from the .config beside the entry assembly, as in a real start.
        Dim config As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SOF Master.exe.config")
        Dim configuration = <configuration>
                                <configSections>
                                    <sectionGroup name="applicationSettings" type="System.Configuration.ApplicationSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
                                        <section name="LordeNo.CommonModule.My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"/>
                                        <section name="LordeNo.Library.My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"/>
                                    </sectionGroup>
                                </configSections>
                                <applicationSettings>
                                    <LordeNo.CommonModule.My.MySettings>
                                        <setting name="PeldaTra_com_telmevio_downloads_Service1" serializeAs="String"><value><%= local %>/webservice/Service1.asmx</value></setting>
                                        <setting name="SubscriptionUrl" serializeAs="String"><value><%= local %></value></setting>
                                    </LordeNo.CommonModule.My.MySettings>
                                    <LordeNo.Library.My.MySettings>
                                        <setting name="LordeNo_Library_com_telmevio_downloads_SofReportService_SofReportService" serializeAs="String"><value><%= local %>/webservice/SofReportService.asmx</value></setting>
                                    </LordeNo.Library.My.MySettings>
                                </applicationSettings>
                            </configuration>
        configuration.Save(config)
        Return config
    End Function

    Public Shared Sub Run(ByVal body As CrossAppDomainDelegate)
        If mDomain Is Nothing Then
            Dim config As String = WriteConfig()
            mDomain = AppDomain.CreateDomain("SOF Master", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config})
            ' On a thread of its own, which keeps the shell as its main form after the start ends.
            Dim start As New Threading.Thread( _
                Sub()
                    mDomain.DoCallBack(AddressOf ModuleHost.StartAnswering)
                    mDomain.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SOF Master.exe"))
                End Sub)
            start.SetApartmentState(Threading.ApartmentState.STA)
            start.Start()
            start.Join()
        End If
        mDomain.DoCallBack(body)
    End Sub
End Class
