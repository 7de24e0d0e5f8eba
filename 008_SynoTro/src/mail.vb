' Sends one e-mail through the MAPI controls: a session signs on, the composed message takes its
' session ID, and the session signs off after sending.
Imports System.IO.File
Imports MSMAPI
Module mail

    Public Sub Enviar_Mail(Para As String, Subject As String, Body As String, Attach As String)
        Dim MAPISession1 As MSMAPI.MAPISession = New MSMAPI.MAPISession
        Dim MAPIMessages1 As MSMAPI.MAPIMessages = New MSMAPI.MAPIMessages

        MAPISession1.DownLoadMail = False
        MAPISession1.NewSession = False

        ' Action 1 signs on only when no session ID exists yet, which the message needs before
        ' Compose.
        If MAPISession1.SessionID = 0 Then
            MAPISession1.Action = 1
        End If

        MAPIMessages1.SessionID = MAPISession1.SessionID
        MAPIMessages1.Compose()

        ' An empty recipient is not set, leaving it to the dialog that Send(True) shows.
        If Para <> "" Then
            MAPIMessages1.RecipDisplayName = Para
        End If
        MAPIMessages1.MsgSubject = Subject
        MAPIMessages1.MsgNoteText = Body
        MAPIMessages1.AttachmentPathName = Attach
        ' Send the message
        MAPIMessages1.Send(True)
        MAPISession1.Action = 2
        MAPIMessages1 = Nothing
        MAPISession1 = Nothing

    End Sub

End Module
