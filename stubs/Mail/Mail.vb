' Stand-in for the Limilabs Mail.dll mail client and the vendor's SMTP server.
' Nothing goes to the network: a sent message is written as an .eml file to
' mail-outbox/ in the current working directory (System.Net.Mail pickup-directory
' delivery). Only the members that MDL_Email.vb calls are provided.

Imports System
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Security.Authentication
Imports Limilabs.Mail
Imports Limilabs.Mail.Headers

Namespace Limilabs.Mail.Headers

    ''' <summary>An address with a display name. The address is checked only when the message is sent.</summary>
    Public Class MailBox
        Public ReadOnly Property Address As String
        Public ReadOnly Property Name As String

        Public Sub New(address As String, name As String)
            Me.Address = address
            Me.Name = name
        End Sub
    End Class

End Namespace

Namespace Limilabs.Mail.Logging

    ''' <summary>Placeholder so the namespace exists for the caller's Imports; it has no members.</summary>
    Public NotInheritable Class Log
        Private Sub New()
        End Sub
    End Class

End Namespace

Namespace Limilabs.Mail

    ''' <summary>A built message, as read back by Smtp.SendMessage.</summary>
    Public Interface IMail
        ReadOnly Property From As IList(Of MailBox)
        ReadOnly Property ReplyTo As IList(Of MailBox)
        ReadOnly Property [To] As IList(Of MailBox)
        ReadOnly Property Subject As String
        ReadOnly Property Html As String
        ''' <summary>Full paths of the files to attach.</summary>
        ReadOnly Property Attachments As IList(Of String)
    End Interface

    Public Class MailBuilder
        Private ReadOnly _attachments As New List(Of String)

        Public ReadOnly Property From As New List(Of MailBox)
        Public ReadOnly Property ReplyTo As New List(Of MailBox)
        Public ReadOnly Property [To] As New List(Of MailBox)
        Public Property Subject As String = ""
        Public Property Html As String = ""

        ''' <summary>Remembers the file; it is read when the message is sent.</summary>
        Public Sub AddAttachment(path As String)
            _attachments.Add(IO.Path.GetFullPath(path))
        End Sub

        Public Function Create() As IMail
            Return New BuiltMail(Me, _attachments)
        End Function

        Private NotInheritable Class BuiltMail
            Implements IMail

            Private ReadOnly _from, _replyTo, _to As IList(Of MailBox)
            Private ReadOnly _subject, _html As String
            Private ReadOnly _attachments As IList(Of String)

            Public Sub New(b As MailBuilder, attachments As List(Of String))
                _from = New ReadOnlyCollection(Of MailBox)(New List(Of MailBox)(b.From))
                _replyTo = New ReadOnlyCollection(Of MailBox)(New List(Of MailBox)(b.ReplyTo))
                _to = New ReadOnlyCollection(Of MailBox)(New List(Of MailBox)(b.To))
                _subject = b.Subject
                _html = b.Html
                _attachments = New ReadOnlyCollection(Of String)(New List(Of String)(attachments))
            End Sub

            Public ReadOnly Property From As IList(Of MailBox) Implements IMail.From
                Get
                    Return _from
                End Get
            End Property
            Public ReadOnly Property ReplyTo As IList(Of MailBox) Implements IMail.ReplyTo
                Get
                    Return _replyTo
                End Get
            End Property
            Public ReadOnly Property [To] As IList(Of MailBox) Implements IMail.To
                Get
                    Return _to
                End Get
            End Property
            Public ReadOnly Property Subject As String Implements IMail.Subject
                Get
                    Return _subject
                End Get
            End Property
            Public ReadOnly Property Html As String Implements IMail.Html
                Get
                    Return _html
                End Get
            End Property
            Public ReadOnly Property Attachments As IList(Of String) Implements IMail.Attachments
                Get
                    Return _attachments
                End Get
            End Property
        End Class
    End Class

End Namespace

Namespace Limilabs.Client.SMTP

    Public Enum SmtpExtension
        StartTLS
    End Enum

    Public Class SslConfiguration
        Public Property EnabledSslProtocols As SslProtocols = SslProtocols.None
    End Class

    ''' <summary>What SendMessage did: the folder the .eml file was written to.</summary>
    Public Class SendMessageResult
        Public ReadOnly Property PickupDirectory As String

        Public Sub New(pickupDirectory As String)
            Me.PickupDirectory = pickupDirectory
        End Sub
    End Class

    ''' <summary>
    ''' Connect, StartTLS and UseBestLogin only record state. SendMessage writes the message
    ''' to mail-outbox/ under the current working directory.
    ''' </summary>
    Public Class Smtp
        Implements IDisposable

        ' Encoding.UTF8 would put a byte-order mark in front of the body under Mono.
        Private Shared ReadOnly Utf8NoBom As New Text.UTF8Encoding(False)

        ' Recorded state only; nothing is connected to.
        Private _server As String
        Private _port As Integer
        Private _useSsl As Boolean
        Private _tlsStarted As Boolean
        Private _user As String
        Private _connected As Boolean

        Public ReadOnly Property SSLConfiguration As New SslConfiguration

        Public Sub Connect(server As String, port As Integer, useSsl As Boolean)
            _server = server
            _port = port
            _useSsl = useSsl
            _tlsStarted = False
            _user = Nothing
            _connected = True
        End Sub

        ''' <summary>A server reached over implicit SSL does not offer STARTTLS; a plain one does.</summary>
        Public Function SupportedExtensions() As List(Of SmtpExtension)
            RequireConnection()
            Dim list As New List(Of SmtpExtension)
            If Not _useSsl Then list.Add(SmtpExtension.StartTLS)
            Return list
        End Function

        Public Sub StartTLS()
            RequireConnection()
            _tlsStarted = True
        End Sub

        ''' <summary>Accepts any credentials.</summary>
        Public Sub UseBestLogin(user As String, password As String)
            RequireConnection()
            _user = user
        End Sub

        ''' <summary>
        ''' Writes the message as an .eml file (random GUID name) to mail-outbox/ under the current
        ''' working directory. An invalid address raises the System.Net.Mail exception.
        ''' </summary>
        Public Function SendMessage(mail As IMail) As SendMessageResult
            RequireConnection()
            If mail Is Nothing Then Throw New ArgumentNullException(NameOf(mail))

            Dim outbox As String = Path.Combine(Directory.GetCurrentDirectory(), "mail-outbox")
            Directory.CreateDirectory(outbox)

            Using message As New System.Net.Mail.MailMessage()
                If mail.From.Count > 0 Then message.From = ToAddress(mail.From(0))
                For Each box In mail.ReplyTo
                    message.ReplyToList.Add(ToAddress(box))
                Next
                ' Mono 6.8 does not write ReplyToList to the message; give it the header directly.
                If message.ReplyToList.Count > 0 AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
                    message.Headers.Add("Reply-To", String.Join(", ", message.ReplyToList))
                End If
                For Each box In mail.To
                    message.To.Add(ToAddress(box))
                Next
                ' A header holds no line break: one in the subject becomes a space.
                message.Subject = mail.Subject.Replace(Microsoft.VisualBasic.ControlChars.CrLf, " ").Replace(Microsoft.VisualBasic.ControlChars.Lf, " ").Replace(Microsoft.VisualBasic.ControlChars.Cr, " ")
                message.SubjectEncoding = Utf8NoBom
                message.Body = mail.Html
                message.BodyEncoding = Utf8NoBom
                message.IsBodyHtml = True
                For Each file In mail.Attachments
                    message.Attachments.Add(New System.Net.Mail.Attachment(file))
                Next

                Using client As New System.Net.Mail.SmtpClient()
                    client.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.SpecifiedPickupDirectory
                    client.PickupDirectoryLocation = outbox
                    client.Send(message)
                End Using
                ' Mono's MailMessage.Dispose leaves the attached files open.
                For Each attachment In message.Attachments
                    attachment.Dispose()
                Next
            End Using

            Return New SendMessageResult(outbox)
        End Function

        ''' <summary>Safe to call more than once and when not connected.</summary>
        Public Sub Close()
            _connected = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Private Sub RequireConnection()
            If Not _connected Then Throw New InvalidOperationException("Not connected. Call Connect first.")
        End Sub

        Private Shared Function ToAddress(box As MailBox) As System.Net.Mail.MailAddress
            Return New System.Net.Mail.MailAddress(box.Address, box.Name)
        End Function
    End Class

End Namespace
