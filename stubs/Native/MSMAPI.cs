// Stands in for the MAPI ActiveX controls MSMAPI.MAPISession and MSMAPI.MAPIMessages (msmapi32.ocx). There is no
// MAPI mail client here: signing on opens a session, and Send leaves the composed message, with its attachment, as
// an .eml file in the outbox folder (SYNOTRO_OUTBOX, or <temp>/SynoTro/Correo), which any mail program can send.
using System;
using System.IO;
using System.Text;

namespace MSMAPI
{
    public class MAPISession
    {
        static int ultimaSesion;
        public bool DownLoadMail { get; set; }
        public bool NewSession { get; set; }
        public int SessionID { get; private set; }

        /// <summary>1 = sign on, 2 = sign off (the control's action codes).</summary>
        public int Action
        {
            set
            {
                if (value == 1) SessionID = ++ultimaSesion;
                else if (value == 2) SessionID = 0;
            }
        }
    }

    public class MAPIMessages
    {
        public int SessionID { get; set; }
        public string RecipDisplayName { get; set; } = "";
        public string MsgSubject { get; set; } = "";
        public string MsgNoteText { get; set; } = "";
        public string AttachmentPathName { get; set; } = "";
        /// <summary>Where the last Send left its message.</summary>
        public string LastMessageFile { get; private set; }

        public static string Outbox
        {
            get
            {
                string d = Environment.GetEnvironmentVariable("SYNOTRO_OUTBOX");
                return string.IsNullOrEmpty(d) ? Path.Combine(Path.GetTempPath(), "SynoTro", "Correo") : d;
            }
        }

        public void Compose()
        {
            if (SessionID == 0) throw new InvalidOperationException("MAPI: no session");
            RecipDisplayName = MsgSubject = MsgNoteText = AttachmentPathName = "";
        }

        public void Send(bool dialog = false)
        {
            if (SessionID == 0) throw new InvalidOperationException("MAPI: no session");
            Directory.CreateDirectory(Outbox);
            string f = Path.Combine(Outbox, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + ".eml");
            const string limite = "----=_SynoTro";
            var sb = new StringBuilder();
            sb.Append("To: ").Append(RecipDisplayName).Append("\r\n");
            sb.Append("Subject: =?utf-8?B?").Append(Convert.ToBase64String(Encoding.UTF8.GetBytes(MsgSubject))).Append("?=\r\n");
            sb.Append("X-Unsent: 1\r\nMIME-Version: 1.0\r\n");
            sb.Append("Content-Type: multipart/mixed; boundary=\"").Append(limite).Append("\"\r\n\r\n");
            sb.Append("--").Append(limite).Append("\r\nContent-Type: text/plain; charset=utf-8\r\nContent-Transfer-Encoding: base64\r\n\r\n");
            sb.Append(Convert.ToBase64String(Encoding.UTF8.GetBytes(MsgNoteText), Base64FormattingOptions.InsertLineBreaks)).Append("\r\n");
            string adjunto = AttachmentPathName.Replace('\\', Path.DirectorySeparatorChar);
            if (adjunto.Length > 0)
            {
                sb.Append("--").Append(limite).Append("\r\nContent-Type: application/octet-stream; name=\"")
                  .Append(Path.GetFileName(adjunto)).Append("\"\r\nContent-Transfer-Encoding: base64\r\n")
                  .Append("Content-Disposition: attachment; filename=\"").Append(Path.GetFileName(adjunto)).Append("\"\r\n\r\n");
                sb.Append(Convert.ToBase64String(File.ReadAllBytes(adjunto), Base64FormattingOptions.InsertLineBreaks)).Append("\r\n");
            }
            sb.Append("--").Append(limite).Append("--\r\n");
            File.WriteAllText(f, sb.ToString(), Encoding.ASCII);
            LastMessageFile = f;
        }
    }
}
