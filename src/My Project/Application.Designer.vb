Option Strict On
Option Explicit On

Namespace My

    'NOTE: This file is auto-generated; do not modify it directly. To make changes,
    ' or if you encounter build errors in this file, go to the Project Designer
    ' (go to Project Properties or double-click the My Project node in
    ' Solution Explorer), and make changes on the Application tab.
    '
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Global.EpubExport.BookPages.InitializeFilePaths()
            Global.Localization.UiLocalizer.InitializeCulture()
            Me.MainForm = Global.My.MyProject.Forms.CssDiyForm
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = New Global.Splash.SplashForm
        End Sub
    End Class

    ' The main window is reached under the name the export code gives it.
    Partial Friend Class MyProject
        Partial Friend Class MyForms
            Public ReadOnly Property ExportSettingsForm() As Global.BookMaker.CssDiyForm
                Get
                    Return CssDiyForm
                End Get
            End Property
        End Class
    End Class
End Namespace
