' Designer-side partial of a Windows form that frees its components when disposed, holds editing
' state fields, exposes a download-progress event and builds its controls when constructed.
Imports System.Net.Mail
Imports System.Net

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_System
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, and only if the container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Dim BenutzerInBearbeitung As Integer = 0
    Dim EFSTAIDWurdeGeaendert As Boolean
    Private IsInProgress As Boolean

    Public Event DownloadProgressChanged As DownloadProgressChangedEventHandler

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
