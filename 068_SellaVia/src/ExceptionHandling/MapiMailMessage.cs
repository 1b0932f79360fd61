/*
 * Opens a new mail in the user's mail program through Simple MAPI's MAPISendMail. Recipients and
 * files gathered in the two lists are copied into unmanaged arrays of the MAPI structures, which
 * the message then points to. A send result of success or user cancel returns normally, and any
 * other result throws. The unmanaged memory, and the strings marshalled into it, are freed in a
 * finally block, whatever the call returned.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace SellaVia.ExceptionHandling
{
    /// <summary>
    /// A mail opened in the user's mail program through Simple MAPI, with recipients and files
    /// attached. Where the system has no MAPI, ShowDialog throws, and the caller falls back to
    /// a mailto link.
    /// </summary>
    public class MapiMailMessage
    {
        /// <summary>
        /// ORed at the call (0x8 | 0x1 = 0x9), these show the compose dialog and allow a logon
        /// prompt, so the user edits and sends the mail.
        /// </summary>
        private const int MAPI_DIALOG = 0x8;
        private const int MAPI_LOGON_UI = 0x1;
        private const int MAPI_TO = 1;
        /// <summary>
        /// Only these two results count as done; a user who cancels the dialog raises no exception.
        /// </summary>
        private const int SUCCESS_SUCCESS = 0;
        private const int MAPI_USER_ABORT = 1;

        private readonly string m_subject;
        private readonly string m_body;

        public MapiMailMessage(string subject, string body)
        {
            m_subject = subject;
            m_body = body;
        }

        public List<string> Recipients { get; } = new List<string>();

        public List<string> Files { get; } = new List<string>();

        /// <summary>
        /// Opens the mail in the mail program for the user to send.
        /// </summary>
        public void ShowDialog()
        {
            var recipientSize = Marshal.SizeOf(typeof(MapiRecipDesc));
            var fileSize = Marshal.SizeOf(typeof(MapiFileDesc));
            // Math.Max(1, …) keeps each block at one element or more; an empty list still gets a
            // block, which is not passed on (IntPtr.Zero) but is freed in finally.
            var recipients = Marshal.AllocHGlobal(recipientSize * Math.Max(1, Recipients.Count));
            var files = Marshal.AllocHGlobal(fileSize * Math.Max(1, Files.Count));
            try
            {
                for (var i = 0; i < Recipients.Count; i++)
                {
                    // The same string serves as display name and as address, prefixed with "SMTP:"
                    // to give its address type.
                    var recipient = new MapiRecipDesc { recipClass = MAPI_TO, name = Recipients[i], address = "SMTP:" + Recipients[i] };
                    Marshal.StructureToPtr(recipient, recipients + i * recipientSize, false);
                }
                for (var i = 0; i < Files.Count; i++)
                {
                    // A position of -1 keeps the file out of the body text, and name is the bare
                    // file name shown for the attachment.
                    var file = new MapiFileDesc { position = -1, path = Files[i], name = Path.GetFileName(Files[i]) };
                    Marshal.StructureToPtr(file, files + i * fileSize, false);
                }
                var message = new MapiMessage
                {
                    subject = m_subject,
                    noteText = m_body,
                    recipCount = Recipients.Count,
                    recips = Recipients.Count > 0 ? recipients : IntPtr.Zero,
                    fileCount = Files.Count,
                    files = Files.Count > 0 ? files : IntPtr.Zero
                };
                var result = MAPISendMail(IntPtr.Zero, IntPtr.Zero, message, MAPI_DIALOG | MAPI_LOGON_UI, 0);
                if (result != SUCCESS_SUCCESS && result != MAPI_USER_ABORT)
                    throw new InvalidOperationException($"The mail program could not open the mail (MAPI error {result}).");
            }
            finally
            {
                // DestroyStructure frees the ANSI strings that StructureToPtr allocated, so the
                // lists must keep their counts between filling and freeing.
                for (var i = 0; i < Recipients.Count; i++)
                    Marshal.DestroyStructure(recipients + i * recipientSize, typeof(MapiRecipDesc));
                for (var i = 0; i < Files.Count; i++)
                    Marshal.DestroyStructure(files + i * fileSize, typeof(MapiFileDesc));
                Marshal.FreeHGlobal(recipients);
                Marshal.FreeHGlobal(files);
            }
        }

        [DllImport("MAPI32.DLL", CharSet = CharSet.Ansi)]
        private static extern int MAPISendMail(IntPtr session, IntPtr hwnd, MapiMessage message, int flags, int reserved);

        /// <summary>
        /// A class, so the call passes it as a pointer. The field order must match the Simple MAPI
        /// layout, and fields left unset go out as null or zero.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        private class MapiMessage
        {
            public int reserved;
            public string subject;
            public string noteText;
            public string messageType;
            public string dateReceived;
            public string conversationID;
            public int flags;
            public IntPtr originator;
            public int recipCount;
            public IntPtr recips;
            public int fileCount;
            public IntPtr files;
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        private struct MapiRecipDesc
        {
            public int reserved;
            public int recipClass;
            public string name;
            public string address;
            public int eIDSize;
            public IntPtr entryID;
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        private struct MapiFileDesc
        {
            public int reserved;
            public int flags;
            public int position;
            public string path;
            public string name;
            public IntPtr type;
        }
    }
}
