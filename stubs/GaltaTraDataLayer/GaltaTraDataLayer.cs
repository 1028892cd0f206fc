// Stand-in for the GaltaTra data layer web service, the remote SOAP server that can't be had here.
// It holds its data in memory: accounts come from App.config, contacts and messages last as long as it runs.
using System;
using System.Configuration;
using System.Data;
using System.Linq;
using System.ServiceModel;
using System.Threading;
using CalneTro.CalneTroService;

namespace Stubs
{
    /// <summary>
    /// Serves the GaltaTraDataLayerSoap operations over basic HTTP from one shared instance, so its
    /// tables and ID counters carry over from call to call. Each operation that takes credentials
    /// first turns them into a UserID through the account list, and wrong credentials give "0" or
    /// an empty DataSet. Contacts are stored and looked up by the userID argument, not by the
    /// account that signed in.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, Namespace = "http://tempuri.org/")]
    public class GaltaTraDataLayer : GaltaTraDataLayerSoap
    {
        readonly string word, version, codes, loaded = DateTime.Now.ToString();
        readonly string[] accounts;
        readonly DataTable contacts = new DataTable("Contacts"), sms = new DataTable("SMS");
        int lastContactID, lastSmsID;

        public GaltaTraDataLayer(string word, string version, string codes, string accounts)
        {
            this.word = word;
            this.version = version;
            this.codes = codes;
            this.accounts = accounts.Split(',');
            foreach (string column in new[] { "UserID", "ContactID", "GroupID", "ContactName", "ContactMobile" })
                contacts.Columns.Add(column);
            foreach (string column in new[] { "SmsID", "UserID", "From", "To", "Msg" })
                sms.Columns.Add(column);
            sms.Columns.Add("Sent", typeof(DateTime));
        }

        static void Main()
        {
            var settings = ConfigurationManager.AppSettings;
            Host(new GaltaTraDataLayer(settings["AuthenticatingWord"], settings["MessengerVersion"], settings["MobileCodes"], settings["Accounts"]), settings["Address"]);
            Console.WriteLine("GaltaTra data layer stand-in at " + settings["Address"]);
            Thread.Sleep(Timeout.Infinite);
        }

        public static ServiceHost Host(GaltaTraDataLayer service, string address)
        {
            var host = new ServiceHost(service, new Uri(address));
            host.AddServiceEndpoint(typeof(GaltaTraDataLayerSoap), new BasicHttpBinding(), "");
            host.Open();
            return host;
        }

        // The account's UserID (1, 2, 3 ... in the order of the setting), or 0 when the word, cell or password is wrong.
        int UserID(string authenticatingWord, string cell, string password)
        {
            return authenticatingWord == word ? Array.IndexOf(accounts, cell + ":" + password) + 1 : 0;
        }

        DataRow Contact(string contactID, string userID)
        {
            return contacts.Rows.Cast<DataRow>().FirstOrDefault(row => (string)row["ContactID"] == contactID && (string)row["UserID"] == userID);
        }

        public string GetMessengerVersion() { return version; }

        public string[] GetMobileCodes() { return codes.Split(','); }

        public string LoadService() { return loaded; }

        public DataSet GetSignIn(string authenticatingWord, string cell, string password)
        {
            var answer = new DataSet();
            int userID = UserID(authenticatingWord, cell, password);
            if (userID == 0) return answer;
            DataTable user = answer.Tables.Add("User");
            user.Columns.Add("UserID");
            user.Columns.Add("Cell");
            user.Rows.Add(userID, cell);
            var view = new DataView(contacts, "UserID = '" + userID + "'", "", DataViewRowState.CurrentRows);
            answer.Tables.Add(view.ToTable("Contacts", false, "ContactID", "GroupID", "ContactName", "ContactMobile"));
            return answer;
        }

        public string AddContact(string authenticatingWord, string cell, string password, string userID, string groupID, string contactName, string contactMobile)
        {
            if (UserID(authenticatingWord, cell, password) == 0) return "0";
            contacts.Rows.Add(userID, ++lastContactID, groupID, contactName, contactMobile);
            return lastContactID.ToString();
        }

        public string UpdateContact(string authenticatingWord, string cell, string password, string contactID, string userID, string groupID, string contactName, string contactMobile)
        {
            DataRow contact = UserID(authenticatingWord, cell, password) == 0 ? null : Contact(contactID, userID);
            if (contact == null) return "0";
            contact.ItemArray = new object[] { userID, contactID, groupID, contactName, contactMobile };
            return "1";
        }

        public string RemoveContact(string authenticatingWord, string cell, string password, string opt, string userID, string groupID, string contactID)
        {
            DataRow contact = UserID(authenticatingWord, cell, password) == 0 ? null : Contact(contactID, userID);
            if (contact == null) return "0";
            contacts.Rows.Remove(contact);
            return "1";
        }

        public DataSet SendMySMS(string authenticatingWord, string cell, string password, string userID, string from, string to, string msg, string dailyquota)
        {
            var answer = new DataSet();
            if (UserID(authenticatingWord, cell, password) == 0) return answer;
            DataTable sent = sms.Clone();
            answer.Tables.Add(sent);
            foreach (string number in to.Split(','))
                sent.ImportRow(sms.Rows.Add(++lastSmsID, userID, from, number, msg, DateTime.Now));
            return answer;
        }

        public DataSet receiveSMS(string authenticatingWord, string cell, string password, string opt, string userID, string to, string from, string openNumberList, string dailyQuota)
        {
            var answer = new DataSet();
            if (UserID(authenticatingWord, cell, password) == 0) return answer;
            DataTable received = sms.Clone();
            answer.Tables.Add(received);
            foreach (DataRow message in sms.Rows)
                if ((string)message["To"] == to && (string.IsNullOrEmpty(from) || (string)message["From"] == from))
                    received.ImportRow(message);
            return answer;
        }
    }
}
