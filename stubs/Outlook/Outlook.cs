// Stands in for Microsoft Outlook as driven through its interop types (Microsoft.Office.Interop.Outlook, ProgId
// "Outlook.Application", so CreateObject finds it too). Outlook is a host program: this plain stand-in keeps the
// mail items the program creates, and a sent item is written as a .eml file into the outbox folder named by the
// app setting "OutlookOutbox" or the environment variable OUTLOOK_OUTBOX (default: <temp>/Outlook/Outbox).
// The accounts (SMTP addresses) are those listed, separated by ';', in the app setting "OutlookAccounts" or
// the environment variable OUTLOOK_ACCOUNTS; the first is the default sender.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net.Mail;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlItemType { olMailItem = 0 }
    public enum OlBodyFormat { olFormatUnspecified = 0, olFormatPlain = 1, olFormatHTML = 2, olFormatRichText = 3 }
    public enum OlDefaultFolders { olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderDrafts = 16 }

    /// <summary>Holds the Application member that the class itself may not declare under its own name.</summary>
    public abstract class _Application
    {
        public Application Application => (Application)this;
    }

    [ComVisible(true), ProgId("Outlook.Application")]
    public class Application : _Application
    {
        public NameSpace Session { get; }
        public Application() { Session = new NameSpace(this); }
        /// <summary>
        /// Ignores the type argument and always returns the one Session, while Outlook supports
        /// only "MAPI" as the namespace type.
        /// </summary>
        public NameSpace GetNamespace(string type) => Session;
        public object CreateItem(OlItemType itemType)
        {
            // Only mail items can be created in this stub; Outlook's CreateItem also makes
            // appointments, contacts, tasks and other item types.
            if (itemType != OlItemType.olMailItem) throw new COMException("Item type not supported: " + itemType);
            return new MailItem(this);
        }

        internal static string Setting(string appKey, string envKey)
        {
            string v = null;
            try { v = ConfigurationManager.AppSettings[appKey]; } catch (ConfigurationErrorsException) { }
            return string.IsNullOrEmpty(v) ? Environment.GetEnvironmentVariable(envKey) : v;
        }

        internal static string OutboxFolder()
        {
            string dir = Setting("OutlookOutbox", "OUTLOOK_OUTBOX");
            if (string.IsNullOrEmpty(dir)) dir = Path.Combine(Path.GetTempPath(), "Outlook", "Outbox");
            Directory.CreateDirectory(dir);
            return dir;
        }
    }

    public class NameSpace
    {
        private readonly Dictionary<OlDefaultFolders, MAPIFolder> _folders = new Dictionary<OlDefaultFolders, MAPIFolder>();
        internal NameSpace(Application app)
        {
            Application = app;
            Accounts = new Accounts((Application.Setting("OutlookAccounts", "OUTLOOK_ACCOUNTS") ?? "")
                .Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries).Select(a => new Account(a.Trim())));
        }
        public Application Application { get; }
        public Accounts Accounts { get; }
        public MAPIFolder GetDefaultFolder(OlDefaultFolders folder)
        {
            // Folders are created on first request and are name holders only, named from the enum
            // name after its "olFolder" prefix (olFolderInbox gives "Inbox"); unlike Outlook's
            // folders, they hold no items.
            if (!_folders.TryGetValue(folder, out var f)) _folders[folder] = f = new MAPIFolder(folder.ToString().Substring(8));
            return f;
        }
    }

    public class MAPIFolder
    {
        internal MAPIFolder(string name) { Name = name; }
        public string Name { get; }
    }

    public class Account
    {
        internal Account(string smtpAddress) { SmtpAddress = smtpAddress; }
        public string SmtpAddress { get; }
        public string DisplayName => SmtpAddress;
        public string UserName => SmtpAddress;
    }

    public class Accounts : IEnumerable
    {
        private readonly List<Account> _list;
        internal Accounts(IEnumerable<Account> accounts) { _list = accounts.ToList(); }
        public int Count => _list.Count;
        /// <summary>By 1-based position or by name/address; an unknown name fails as Outlook's does.</summary>
        public Account this[object index]
        {
            get
            {
                if (index is int i) return _list[i - 1];
                string name = Convert.ToString(index);
                return _list.FirstOrDefault(a => string.Equals(a.SmtpAddress, name, StringComparison.OrdinalIgnoreCase))
                       ?? throw new COMException("The attempted operation failed.  An object could not be found.");
            }
        }
        public IEnumerator GetEnumerator() => _list.GetEnumerator();
    }

    public class Attachments : IEnumerable
    {
        internal readonly List<string> Files = new List<string>();
        public int Count => Files.Count;
        public object Add(object source, object type = null, object position = null, object displayName = null)
        {
            string path = Convert.ToString(source);
            if (!File.Exists(path)) throw new COMException("Cannot find this file. Verify the path and file name are correct: " + path);
            Files.Add(path);
            return path;
        }
        public IEnumerator GetEnumerator() => Files.GetEnumerator();
    }

    public class MailItem
    {
        private readonly Application _app;
        internal MailItem(Application app) { _app = app; }
        public string Subject { get; set; } = "";
        public string To { get; set; } = "";
        public string CC { get; set; } = "";
        public string BCC { get; set; } = "";
        public string Body { get; set; } = "";
        public string HTMLBody { get; set; } = "";
        public OlBodyFormat BodyFormat { get; set; } = OlBodyFormat.olFormatPlain;
        public Account SendUsingAccount { get; set; }
        public Attachments Attachments { get; } = new Attachments();
        public bool Sent { get; private set; }

        /// <summary>Writes the message as a .eml file into the outbox folder.</summary>
        public void Send()
        {
            // Without SendUsingAccount, the first configured account sends, or user@localhost when
            // none is configured; the message is only written as a file to the outbox folder,
            // where Outlook would queue it for delivery.
            var from = SendUsingAccount ?? (_app.Session.Accounts.Count > 0 ? _app.Session.Accounts[1] : null);
            using (var msg = new MailMessage())
            {
                msg.From = new MailAddress(from?.SmtpAddress ?? Environment.UserName + "@localhost");
                AddAll(msg.To, To); AddAll(msg.CC, CC); AddAll(msg.Bcc, BCC);
                if (msg.To.Count + msg.CC.Count + msg.Bcc.Count == 0) throw new COMException("Outlook does not recognize one or more names.");
                msg.Subject = Subject ?? "";
                msg.IsBodyHtml = BodyFormat == OlBodyFormat.olFormatHTML;
                // Only the body that matches BodyFormat is sent, and setting HTMLBody leaves
                // BodyFormat plain here, unlike Outlook, where setting HTMLBody switches the item
                // to HTML format.
                msg.Body = msg.IsBodyHtml ? HTMLBody ?? "" : Body ?? "";
                foreach (var f in Attachments.Files) msg.Attachments.Add(new System.Net.Mail.Attachment(f));
                using (var smtp = new SmtpClient { DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, PickupDirectoryLocation = Application.OutboxFolder() })
                    smtp.Send(msg);
            }
            Sent = true;
        }

        private static void AddAll(MailAddressCollection list, string addresses)
        {
            foreach (var a in (addresses ?? "").Split(new[] { ';', ',' }, StringSplitOptions.RemoveEmptyEntries))
                if (a.Trim().Length > 0) list.Add(new MailAddress(a.Trim()));
        }
    }
}
