/*
 * Each test talks to a GaltaTraDataLayer from the Stubs namespace through a WCF channel over
 * BasicHttpBinding, as the example program does, and checks the answers that service's code gives.
 * xUnit builds a new instance of this class for every test, so the field initializers open a fresh
 * host with empty contacts and messages each time, and Dispose closes it so the next test can open
 * the same address.
 */
using System;
using System.Data;
using System.ServiceModel;
using CalneTro.CalneTroService;
using Stubs;
using Xunit;

namespace CalneTro.Tests
{
    public class GaltaTraDataLayerSoapTests : IDisposable
    {
        const string Address = "http://localhost:8741/GaltaTraDataLayer.asmx", Word = "word", Cell = "0912111", Password = "pass1";
        /// <summary>
        /// The accounts list gives UserID 1 to 0912111 and 2 to 0935222, by their order, which is
        /// why the tests pass "1" and "2" as user IDs.
        /// </summary>
        readonly ServiceHost host = GaltaTraDataLayer.Host(new GaltaTraDataLayer(Word, "2.5", "0912,0935", "0912111:pass1,0935222:pass2"), Address);
        readonly GaltaTraDataLayerSoap client = new ChannelFactory<GaltaTraDataLayerSoap>(new BasicHttpBinding(), Address).CreateChannel();

        public void Dispose() { host.Close(); }

        [Fact]
        public void SignInAnswersTheAccountAndRefusesAWrongPasswordOrWord()
        {
            DataRow user = client.GetSignIn(Word, "0935222", "pass2").Tables["User"].Rows[0];
            Assert.Equal("2", user["UserID"]);
            Assert.Equal("0935222", user["Cell"]);
            // A failed sign-in gives a DataSet with no tables: pass1 belongs to the other account.
            Assert.Empty(client.GetSignIn(Word, "0935222", "pass1").Tables);
            Assert.Empty(client.GetSignIn("other", "0935222", "pass2").Tables);
        }

        [Fact]
        public void ContactsAddedUpdatedAndRemovedShowInSignIn()
        {
            Assert.Equal("0", client.AddContact(Word, Cell, "wrong", "1", "5", "Ali", "0912555"));
            string ali = client.AddContact(Word, Cell, Password, "1", "5", "Ali", "0912555");
            string reza = client.AddContact(Word, Cell, Password, "1", "5", "Reza", "0912666");
            Assert.Equal("1", client.UpdateContact(Word, Cell, Password, reza, "1", "7", "Reza M", "0912777"));
            // The lookup matches both ContactID and UserID, and Ali was added under user 1, so
            // user 2 can't remove it.
            Assert.Equal("0", client.RemoveContact(Word, Cell, Password, "", "2", "5", ali));
            Assert.Equal("1", client.RemoveContact(Word, Cell, Password, "", "1", "5", ali));
            Assert.Equal("0", client.UpdateContact(Word, Cell, Password, ali, "1", "7", "Ali", "0912555"));

            DataTable contacts = client.GetSignIn(Word, Cell, Password).Tables["Contacts"];
            Assert.Equal(1, contacts.Rows.Count);
            // ItemArray has no UserID because GetSignIn copies only the four contact columns.
            Assert.Equal(new object[] { reza, "7", "Reza M", "0912777" }, contacts.Rows[0].ItemArray);
        }

        [Fact]
        public void SentMessageIsReceivedByItsNumber()
        {
            DataTable sent = client.SendMySMS(Word, Cell, Password, "1", Cell, "0935222,0919333", "Hello", "").Tables["SMS"];
            Assert.Equal(2, sent.Rows.Count);

            DataTable received = client.receiveSMS(Word, "0935222", "pass2", "", "2", "0935222", "", "", "").Tables["SMS"];
            Assert.Equal(1, received.Rows.Count);
            Assert.Equal(Cell, received.Rows[0]["From"]);
            Assert.Equal("Hello", received.Rows[0]["Msg"]);
            // Filtering by From 0919333 leaves nothing, as every message to 0935222 came from
            // 0912111.
            Assert.Equal(0, client.receiveSMS(Word, "0935222", "pass2", "", "2", "0935222", "0919333", "", "").Tables["SMS"].Rows.Count);
        }

        [Fact]
        public void VersionCodesAndLoad()
        {
            Assert.Equal("2.5", client.GetMessengerVersion());
            Assert.Equal(new[] { "0912", "0935" }, client.GetMobileCodes());
            Assert.True(DateTime.TryParse(client.LoadService(), out _));
        }
    }
}
