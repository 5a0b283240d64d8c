/*
 * Drives the settings dialog's create-database button and UpdateDB.DatabaseCreateed against the
 * SQL Server that LocalSqlPath.xml names, then checks the outcome with direct queries.
 * CloseWindows runs each call while a Windows Forms timer closes the windows it raises and
 * collects their texts. Scalar opens a fresh connection for each query, so it reaches whatever
 * database the file names at that moment.
 */
using System;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using DLLSetting_Server;
using DLLSetting_Server.Frm;
using Xunit;

namespace DLLSettingServer.Tests
{
    // "Create database" against the SQL Server stand-in that LocalSqlPath.xml points at. Each test
    // works on a database of its own name, so it always starts from a server without it.
    public class CreateDatabaseTests : IDisposable
    {
        const string SettingsFile = "LocalSqlPath.xml";
        readonly string shipped = File.ReadAllText(SettingsFile);
        /// <summary>
        /// Eight hex digits of a new Guid (format N has no hyphens) make the name differ between
        /// tests and between runs.
        /// </summary>
        readonly string db = "StockDB-Callebex-" + Guid.NewGuid().ToString("N").Substring(0, 8);

        public CreateDatabaseTests()
        {
            // Create_Tables reads db_script.sql beside the running program, here the test runner.
            File.Copy("db_script.sql", Path.Combine(Application.StartupPath, "db_script.sql"), true);
        }

        public void Dispose()
        {
            File.WriteAllText(SettingsFile, shipped);
        }

        // Runs action on a message loop, closes every window it opens and returns their texts.
        static string CloseWindows(Action action, Form keep = null)
        {
            var texts = "";
            // A Windows Forms timer ticks only while a message loop runs, so windows get closed
            // only when action shows something modal; an action that opens nothing leaves texts
            // empty.
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                // ToList takes a snapshot, so closing forms doesn't change the collection being
                // enumerated; keep spares the caller's own dialog.
                foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f != keep).ToList())
                {
                    var text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    // Each closed window adds its text and a bar, so one message box gives "text|"
                    // and two give "a|b|".
                    texts += (text == null ? f.Text : (string)text.GetValue(f)) + "|";
                    f.Close();
                }
            };
            timer.Start();
            try { action(); }
            finally { timer.Dispose(); }
            return texts;
        }

        // Runs sql on the database named in LocalSqlPath.xml, through 002's own connection.
        static object Scalar(string sql)
        {
            var server = new Local_Main_SqlServer();
            server.ConnectionSqlServer();
            using (var con = server.con)
            {
                con.Open();
                using (var cmd = con.CreateCommand())
                {
                    cmd.CommandText = sql;
                    return cmd.ExecuteScalar();
                }
            }
        }

        [Fact]
        public void Create_button_makes_the_database_with_the_scripts_tables_and_views()
        {
            string shown = null;
            using (var frm = new Setting_Server())
            {
                // Fires once, 200 ms after ShowDialog starts its loop, so the name is typed and
                // the button pressed inside that loop; closing frm afterwards lets ShowDialog
                // return.
                var once = new Timer { Interval = 200 };
                once.Tick += (s, e) =>
                {
                    once.Stop();
                    ((TextBox)frm.Controls.Find("Txt_DB_Name_Local", true).Single()).Text = db;
                    // frm is kept so only the windows raised by the button are closed and counted;
                    // the checks after it reach db only if the click has put db into
                    // LocalSqlPath.xml, since Scalar takes the name from there.
                    shown = CloseWindows(() => ((Button)frm.Controls.Find("Btn_Clere_Local", true).Single()).PerformClick(), frm);
                    frm.Close();
                };
                once.Start();
                frm.ShowDialog();
                once.Dispose();
            }

            Assert.Equal("تم إنشاء قاعدة البيانات بنجاح|", shown);
            Assert.Equal(0, Convert.ToInt32(Scalar("select count(*) from Users")));
            Scalar("insert into Currencies(id, symbol, barcode, unit) values (7, N'سكر', '6281000000017', 1)");
            Assert.Equal("سكر", Scalar("select item_name from items where item_id = 7"));
        }

        [Fact]
        public void Create_again_reports_the_database_exists_and_keeps_its_rows()
        {
            var doc = new XmlDocument();
            doc.LoadXml(shipped);
            doc.DocumentElement["DB_Name"].InnerText = db;
            doc.Save(SettingsFile);
            // A connection test first, as a user makes it, fails: the database is not there yet.
            var server = new Local_Main_SqlServer();
            server.ConnectionSqlServer();
            // SQL Server error 4060 means the named database can't be opened, so db does not exist
            // before the first call.
            Assert.Equal(4060, Assert.Throws<SqlException>(() => server.con.Open()).Number);
            Assert.Equal("", CloseWindows(() => new UpdateDB().DatabaseCreateed()));
            // A row added now lets the last check show that the second call left the database and
            // its data in place.
            Scalar("insert into units(id, name) values (1, N'حبة')");

            Assert.Equal("Database already exists!|", CloseWindows(() => new UpdateDB().DatabaseCreateed()));

            Assert.Equal("حبة", Scalar("select name from units where id = 1"));
        }

        [Fact]
        public void Create_with_a_wrong_password_reports_the_failure_to_the_caller()
        {
            var doc = new XmlDocument();
            doc.LoadXml(shipped);
            doc.DocumentElement["Passowrd"].InnerText += "x";
            doc.Save(SettingsFile);
            // Appending x makes the password wrong; SQL Server error 18456 is a failed login, and
            // the test expects the SqlException to come out of DatabaseCreateed rather than a
            // message box.
            Assert.Equal(18456, Assert.Throws<SqlException>(() => new UpdateDB().DatabaseCreateed()).Number);
        }
    }
}
