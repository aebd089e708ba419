' Stands in for the CAD/CAM host program: its application object, settings, translation and start.

Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CamBam.UI

Namespace CamBam

    Public Class ThisApplication
        Public Shared Property TopWindow As Form

        Private Shared ReadOnly Property Log As TextBox
            Get
                Return TryCast(TopWindow, MainWindow)?.Log
            End Get
        End Property

        Public Shared Sub ClearLogMessages()
            Log?.Clear()
        End Sub

        Public Shared Sub AddLogMessage(ByVal text As String)
            Console.WriteLine(text)
            Log?.AppendText(text & Environment.NewLine)
        End Sub

        Public Shared Sub AddLogMessage(ByVal level As Integer, ByVal text As String)
            AddLogMessage(text)
        End Sub
    End Class

    Public Class CamBamConfig
        Public Shared ReadOnly Property Defaults As New CamBamConfig
        Public Property DefaultFontFamily As String = FontFamily.GenericSansSerif.Name
    End Class

    Public Module Program
        Public Sub Main()
            Application.EnableVisualStyles()
            Application.Run(Start())
        End Sub

        ''' <summary>
        ''' The host's part of the start up to its message loop: the main window, the UI object,
        ''' and each plug-in in the plugins folder beside this program given the UI by InitPlugin.
        ''' </summary>
        Public Function Start() As Form
            CamBamUI.MainUI = New CamBamUI
            ThisApplication.TopWindow = New MainWindow(CamBamUI.MainUI)
            Dim folder = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "plugins")
            For Each file In Directory.GetFiles(folder, "*.dll")
                For Each type In Assembly.LoadFrom(file).GetExportedTypes()
                    type.GetMethod("InitPlugin")?.Invoke(Nothing, New Object() {CamBamUI.MainUI})
                Next
            Next
            Return ThisApplication.TopWindow
        End Function
    End Module

End Namespace

Namespace CamBam.Util

    ''' <summary>
    ''' No translation files exist here: texts come back as they are.
    ''' </summary>
    Public Class TextTranslation
        Public Shared Function Translate(ByVal text As String) As String
            Return text
        End Function

        Public Shared Sub Translate(ByVal form As Form)
        End Sub
    End Class

End Namespace
