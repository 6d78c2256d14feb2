Option Strict On
Option Explicit On


Namespace My
    
    '''<summary>
    '''Zat iþ baþlatma, olay yönlendirmeleri ve 
    '''baþlangýç penceresi olaylarý.
    '''</summary>
    Partial Friend Class MyApplication
    Public Shared PendingFilePath As String = String.Empty

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Sub New()
        MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
        Me.IsSingleInstance = False
        Me.EnableVisualStyles = True
        Me.SaveMySettingsOnExit = True
        Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = My.Forms.Form1
    End Sub

    <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
    Protected Overrides Function OnInitialize(commandLineArgs As Global.System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
        Me.MinimumSplashScreenDisplayTime = 0
        Return MyBase.OnInitialize(commandLineArgs)
    End Function

    Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        If e.CommandLine.Count > 0 Then
            Dim path As String = e.CommandLine(0).Trim().Trim(""""c)
            If path.ToLower().EndsWith(".hproje") AndAlso System.IO.File.Exists(path) Then
                PendingFilePath = path
            End If
        End If
    End Sub

    Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        If e.CommandLine.Count > 0 Then
            Dim path As String = e.CommandLine(0).Trim().Trim(""""c)
            If path.ToLower().EndsWith(".hproje") AndAlso System.IO.File.Exists(path) Then
                ' App zaten açýksa ve iþçi baþka bir .hproje dosyasýna çift týkladýysa:
                e.BringToForeground = True
                Dim anaForm = TryCast(Me.MainForm, Global.HafriyatHesap.Form1)
                If anaForm IsNot Nothing Then
                    ' Invoke kullanarak mesajý UI thread'inde iþle (Cross-thread exception önleme)
                    anaForm.BeginInvoke(Sub() anaForm.ProjeyiYukle(path))
                End If
            End If
        End If
    End Sub
End Class
End Namespace
