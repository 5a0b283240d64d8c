/*
 * Checks that the Setting_Server dialog fills its fields from LocalSqlPath.xml and writes edits
 * back. Each test writes its own XML file, runs the dialog through Show, which acts on it from a
 * timer inside the modal loop, and then reads the outcome; Dispose puts back the file read when
 * xUnit built the instance for that test.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using DLLSetting_Server.Frm;
using Xunit;

namespace DLLSettingServer.Tests
{
    public class SettingServerTests : IDisposable
    {
        const string SettingsFile = "LocalSqlPath.xml";
        readonly string shipped = File.ReadAllText(SettingsFile);

        public void Dispose()
        {
            File.WriteAllText(SettingsFile, shipped);
        }

        static T Field<T>(Form frm, string name) where T : Control
        {
            // Find searches nested controls too; Single throws on no match or on two matches, and
            // the cast throws if the control is of another type.
            return (T)frm.Controls.Find(name, true).Single();
        }

        // Runs the dialog; step acts on it once it is shown, and any message box it raises is closed.
        static DialogResult Show(Setting_Server frm, Action step)
        {
            var once = new Timer { Interval = 200 };
            // Closes every other open form every 100 ms, so a message box raised while saving
            // can't hold ShowDialog open.
            var boxes = new Timer { Interval = 100 };
            // Stopping first keeps step to a single run, 200 ms after the loop starts.
            once.Tick += (s, e) => { once.Stop(); step(); };
            boxes.Tick += (s, e) =>
            {
                foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f != frm).ToList())
                    f.Close();
            };
            once.Start();
            boxes.Start();
            // The result is what the dialog set when the button pressed in step closed it; the
            // finally disposes both timers even if ShowDialog throws.
            try { return frm.ShowDialog(); }
            finally { once.Dispose(); boxes.Dispose(); }
        }

        [Fact]
        public void Load_fills_the_fields_from_the_file_and_exit_cancels()
        {
            // The elements come in another order than the fields are read, so matching values show
            // that each field follows its element's name; islocaldb 1 is expected to tick the
            // check box.
            File.WriteAllText(SettingsFile, "<SharedSV><localdb>other.mdf</localdb><islocaldb>1</islocaldb><Passowrd>pw</Passowrd>" +
                "<User_Name>u1</User_Name><DB_Name>Db1</DB_Name><Server_Name>INST</Server_Name><PC_Name>10.1.2.3</PC_Name></SharedSV>");
            using (var frm = new Setting_Server())
            {
                string[] seen = null;
                bool local = false;
                var result = Show(frm, () =>
                {
                    seen = new[] { "Txt_PC_Name_Local", "Txt_Server_Name_Local", "Txt_DB_Name_Local", "Txt_User_Name_Local", "Txt_Passowrd_Local", "Txtlocaldb" }
                        .Select(n => Field<TextBox>(frm, n).Text).ToArray();
                    local = Field<CheckBox>(frm, "chk_islocaldb").Checked;
                    Field<Button>(frm, "buttonX1").PerformClick();
                });
                Assert.Equal(DialogResult.Cancel, result);
                Assert.Equal(new[] { "10.1.2.3", "INST", "Db1", "u1", "pw", "other.mdf" }, seen);
                Assert.True(local);
            }
        }

        [Fact]
        public void Save_writes_changed_values_back_and_adds_no_missing_element()
        {
            // The file has no islocaldb or localdb element, and the last two checks need both to
            // stay absent after saving with the box ticked.
            File.WriteAllText(SettingsFile, "<SharedSV><PC_Name>127.0.0.1</PC_Name><Server_Name>SQLEXPRESS</Server_Name>" +
                "<DB_Name>Db1</DB_Name><User_Name>sa</User_Name><Passowrd>old</Passowrd></SharedSV>");
            using (var frm = new Setting_Server())
            {
                var result = Show(frm, () =>
                {
                    Field<TextBox>(frm, "Txt_DB_Name_Local").Text = "Db2";
                    Field<TextBox>(frm, "Txt_Passowrd_Local").Text = "new";
                    Field<CheckBox>(frm, "chk_islocaldb").Checked = true;
                    Field<Button>(frm, "Btn_Save_Local").PerformClick();
                });
                Assert.Equal(DialogResult.OK, result);
            }
            var doc = new XmlDocument();
            doc.Load(SettingsFile);
            var root = doc.DocumentElement;
            Assert.Equal("Db2", root["DB_Name"].InnerText);
            Assert.Equal("new", root["Passowrd"].InnerText);
            Assert.Equal("127.0.0.1", root["PC_Name"].InnerText);
            // The XmlElement indexer returns null when no child has the name, so these confirm
            // that saving added nothing.
            Assert.Null(root["islocaldb"]);
            Assert.Null(root["localdb"]);
        }
    }
}
