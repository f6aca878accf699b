Imports System.Net.Mail
Imports System.Net
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.IO
Imports DataAccessLayer
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Public Class clsMailing
    ''' <summary>
    ''' Sender address given to the MailMessage constructor in both send methods. That constructor
    ''' runs before the Try block, so an empty or malformed value throws to the caller instead of
    ''' reaching the message box.
    ''' </summary>
    Private m_From As String = ""
    ''' <summary>
    ''' Recipient address, also passed to the MailMessage constructor outside the Try block.
    ''' MailMessage accepts several addresses here, separated by commas.
    ''' </summary>
    Private m_To As String = ""
    ''' <summary>
    ''' CC list, added only when non-empty. Setting it to Nothing makes the Length check throw
    ''' inside the Try, which ends in the message box and a False result.
    ''' </summary>
    Private m_Cc As String = ""
    Private m_Body As String = ""
    Private m_Subject As String = ""
    ''' <summary>
    ''' Stored and returned by BodyHTML; both send methods set IsBodyHtml to True themselves and do
    ''' not read this field.
    ''' </summary>
    Private m_IsBodyHTML As Boolean = False
    ''' <summary>
    ''' Only read and written through VistaSystem; nothing else in this class uses it.
    ''' </summary>
    Private m_IsVistaSystem As Boolean = False
    ''' <summary>
    ''' Per-instance state for CheckInetConnection, holding "Off", "Intermittent" or "Good". It
    ''' starts at "Off", so a new instance needs several connected checks before it reports online.
    ''' </summary>
    Private ConnectionQualityString As String = "Off"

    ''' <summary>
    ''' From Address that needs to be used in MailMessage object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FromAddress As String
        Get
            Return m_From
        End Get
        Set(ByVal value As String)
            m_From = value
        End Set
    End Property

    ''' <summary>
    ''' To Address that needs to be used in MailMessage object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ToAddress As String
        Get
            Return m_To
        End Get
        Set(ByVal value As String)
            m_To = value
        End Set
    End Property

    ''' <summary>
    ''' CC Address that needs to be used in MailMessage object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CcAddress As String
        Get
            Return m_Cc
        End Get
        Set(ByVal value As String)
            m_Cc = value
        End Set
    End Property

    ''' <summary>
    ''' Subject
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Subject As String
        Get
            Return m_Subject
        End Get
        Set(ByVal value As String)
            m_Subject = value
        End Set
    End Property

    ''' <summary>
    ''' Body of the mail
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Body As String
        Get
            Return m_Body
        End Get
        Set(ByVal value As String)
            m_Body = value
        End Set
    End Property


    ''' <summary>
    ''' Indicates if the body is in HTML format
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BodyHTML As Boolean
        Get
            Return m_IsBodyHTML
        End Get
        Set(ByVal value As Boolean)
            m_IsBodyHTML = value
        End Set
    End Property

    Public Enum CONNECTION_STATUS
        SUCCESS = 1
        FAIL = 2
    End Enum

    ''' <summary>
    ''' Enum for Internet Connection States
    ''' </summary>
    ''' <remarks></remarks>
    Enum InetConnState
        ''' <summary>
        ''' Each value is a single bit, so CheckInetConnection can test it with And against the
        ''' flags word filled in by InternetGetConnectedState.
        ''' </summary>
        modem = 1
        lan = 2
        proxy = 4
        ras = 16
        offline = 32
        configured = 64
    End Enum

    ''' <summary>
    ''' Internet Connection Status
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property InternetConnStatus() As CONNECTION_STATUS
        Get
            Dim bReturn As Boolean
            ' Every read of this property advances ConnectionQualityString through
            ' CheckInetConnection, so two reads in a row can return different values.
            bReturn = Me.CheckInetConnection()
            If bReturn = False Then
                Return CONNECTION_STATUS.FAIL
            Else
                Return CONNECTION_STATUS.SUCCESS
            End If
        End Get
    End Property


    ''' <summary>
    ''' Is the system Vista based
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VistaSystem As Boolean
        Get
            Return m_IsVistaSystem
        End Get
        Set(ByVal value As Boolean)
            m_IsVistaSystem = value
        End Set
    End Property


    ''' <summary>
    ''' Send Mail
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendMail(Optional ByVal strAthFilePath As String = "") As Boolean

        ' Built before the Try so the Finally can always dispose it; this also means address
        ' errors here are not caught below.
        Dim objMailMessage As New MailMessage(m_From, m_To)
        ' Stays Nothing unless a path is given, which is why the Finally tests it before
        ' disposing.
        Dim objAttachMent As Attachment
        Dim bReturn As Boolean
        Try
            bReturn = False

            ' A non-empty path to a missing file returns False without sending and without a
            ' message box. Exit Try still runs the Finally. An empty path passes, because the
            ' second operand is False even though File.Exists("") is False.
            If System.IO.File.Exists(strAthFilePath) = False And strAthFilePath <> "" Then
                bReturn = False
                Exit Try
            End If
            If m_Cc.Length <> 0 Then
                objMailMessage.CC.Add(m_Cc)
            End If

            objMailMessage.BodyEncoding = Encoding.UTF8
            objMailMessage.Subject = m_Subject
            objMailMessage.Body = m_Body
            ' Every message goes out at High priority and as UTF-8, whatever the caller set.
            objMailMessage.Priority = MailPriority.High
            objMailMessage.IsBodyHtml = True

            If Not strAthFilePath = "" Then
                '' Add Attachments if any
                objAttachMent = New Attachment(strAthFilePath)
                objMailMessage.Attachments.Add(objAttachMent)
            End If

            ' A new client is configured on each call; the host, port and user name here are
            ' repeated in SendMailWithOutAttch and must be changed in both places.
            Dim objSMTPClient As New SmtpClient
            '' Use explicit credentials for the SMTP server: the password is the program's appSettings key SmtpPassword
            Dim AppReader As New System.Configuration.AppSettingsReader
            ' This must come before the Credentials assignment, because setting
            ' UseDefaultCredentials to False clears any credentials already set.
            objSMTPClient.UseDefaultCredentials = False
            ' AppSettingsReader.GetValue throws when the SmtpPassword key is absent; that
            ' exception lands in the Catch like an SMTP failure.
            objSMTPClient.Credentials = New NetworkCredential("mailuser", CType(AppReader.GetValue("SmtpPassword", Type.GetType("System.String")), String))
            objSMTPClient.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
            objSMTPClient.Host = "smtp.mailhost.example"
            objSMTPClient.Port = 25

            ' Send blocks until the server accepts or rejects the message. Any failure skips the
            ' rest of the Try and goes to the Catch.
            objSMTPClient.Send(objMailMessage)
            objSMTPClient.Dispose()
            bReturn = True
        Catch ex As Exception
            ' Every exception from the Try ends here, including a bad CC list, missing
            ' configuration and SMTP errors. The user sees a modal box and the caller only gets
            ' False, so the cause is not passed back.
            MsgBox("Unable to Send E-Mail!" & vbCrLf & "Please contact Helpdesk.")
            bReturn = False
        Finally
            ' Runs on success, on failure and after the early Exit Try alike, releasing the
            ' message and its attachment.
            If Not (objMailMessage Is Nothing) Then
                objMailMessage.Dispose()
            End If

            If Not (objAttachMent Is Nothing) Then
                objAttachMent.Dispose()
            End If
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Send Mail without attachments
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SendMailWithOutAttch() As Boolean

        ' Same steps as SendMail with an empty path, without the file check. Sender and recipient
        ' errors from this constructor likewise escape to the caller.
        Dim objMailMessage As New MailMessage(m_From, m_To)
        Dim bReturn As Boolean
        Try
            bReturn = False
            If m_Cc.Length <> 0 Then
                objMailMessage.CC.Add(m_Cc)
            End If
            objMailMessage.BodyEncoding = Encoding.UTF8
            objMailMessage.Subject = m_Subject
            objMailMessage.Body = m_Body
            objMailMessage.Priority = MailPriority.High
            objMailMessage.IsBodyHtml = True

            ' Client settings mirror SendMail; keep the two in step when editing.
            Dim objSMTPClient As New SmtpClient
            '' Use explicit credentials for the SMTP server: the password is the program's appSettings key SmtpPassword
            Dim AppReader As New System.Configuration.AppSettingsReader
            objSMTPClient.UseDefaultCredentials = False
            objSMTPClient.Credentials = New NetworkCredential("mailuser", CType(AppReader.GetValue("SmtpPassword", Type.GetType("System.String")), String))
            objSMTPClient.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
            objSMTPClient.Host = "smtp.mailhost.example"
            objSMTPClient.Port = 25

            objSMTPClient.Send(objMailMessage)
            objSMTPClient.Dispose()
            bReturn = True
        Catch ex As Exception
            MsgBox("Unable to Send E-Mail!" & vbCrLf & "Please contact Helpdesk.")
            bReturn = False
        Finally
            If Not (objMailMessage Is Nothing) Then
                objMailMessage.Dispose()
            End If
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Function to check Internet Connection
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckInetConnection() As Boolean
        ' Receives the flag word written by InternetGetConnectedState; only the bits in
        ' InetConnState are examined.
        Dim Description As Long
        Dim Online As Boolean = False
        ' When the call succeeds, the bits are tested in a fixed order: lan, modem, configured,
        ' proxy, ras, then offline. The first set bit decides the branch. For example, flags 96
        ' (configured 64 plus offline 32) take the configured branch and count as connected.
        If InternetGetConnectedState(Description, Nothing) = True Then
            If (Description And InetConnState.lan) <> 0 Then
                ' Connected branches step the state Off to Intermittent to Good, and return True
                ' only when the state was already Good. From a new instance, the first two
                ' connected calls return False and the third returns True.
                Select Case ConnectionQualityString
                    Case "Good"
                        Online = True
                        ConnectionQualityString = "Good"
                    Case "Intermittent"
                        ConnectionQualityString = "Good"
                    Case "Off"
                        ConnectionQualityString = "Intermittent"
                End Select
            ElseIf (Description And InetConnState.modem) <> 0 Then
                ' Same transitions as the lan branch; the modem, configured, proxy and ras
                ' branches differ only in which bit selected them.
                Select Case ConnectionQualityString
                    Case "Good"
                        Online = True
                        ConnectionQualityString = "Good"
                    Case "Intermittent"
                        ConnectionQualityString = "Good"
                    Case "Off"
                        ConnectionQualityString = "Intermittent"
                End Select
            ElseIf (Description And InetConnState.configured) <> 0 Then
                Select Case ConnectionQualityString
                    Case "Good"
                        Online = True
                        ConnectionQualityString = "Good"
                    Case "Intermittent"
                        ConnectionQualityString = "Good"
                    Case "Off"
                        ConnectionQualityString = "Intermittent"
                End Select
            ElseIf (Description And InetConnState.proxy) <> 0 Then
                Select Case ConnectionQualityString
                    Case "Good"
                        Online = True
                        ConnectionQualityString = "Good"
                    Case "Intermittent"
                        ConnectionQualityString = "Good"
                    Case "Off"
                        ConnectionQualityString = "Intermittent"
                End Select
            ElseIf (Description And InetConnState.ras) <> 0 Then
                Select Case ConnectionQualityString
                    Case "Good"
                        Online = True
                        ConnectionQualityString = "Good"
                    Case "Intermittent"
                        ConnectionQualityString = "Good"
                    Case "Off"
                        ConnectionQualityString = "Intermittent"
                End Select
            ElseIf (Description And InetConnState.offline) <> 0 Then
                ' Reached only when none of the earlier bits is set. It steps the state down, but
                ' a state of Good still returns True once while dropping to Intermittent.
                Select Case ConnectionQualityString
                    Case "Good"
                        Online = True
                        ConnectionQualityString = "Intermittent"
                    Case "Intermittent"
                        ConnectionQualityString = "Off"
                    Case "Off"
                        ConnectionQualityString = "Off"
                End Select
            End If
        Else
            ' A failed API call steps down the same way as the offline bit. From Good, it takes
            ' one call to return False and two calls to reach Off.
            Select Case ConnectionQualityString
                Case "Good"
                    Online = True
                    ConnectionQualityString = "Intermittent"
                Case "Intermittent"
                    ConnectionQualityString = "Off"
                Case "Off"
                    ConnectionQualityString = "Off"
            End Select
        End If
        ' If the API succeeds but none of the tested bits is set, no branch runs. The state is
        ' unchanged and the result is False, even when the state was Good.
        Return Online
    End Function

    ''' <summary>
    ''' The flags are passed by reference for the API to fill. The reserved argument receives
    ''' Nothing, which arrives as 0.
    ''' </summary>
    Private Declare Function InternetGetConnectedState Lib _
       "wininet.dll" (ByRef lpSFlags As Integer, _
       ByVal dwReserved As Integer) As Boolean
End Class
