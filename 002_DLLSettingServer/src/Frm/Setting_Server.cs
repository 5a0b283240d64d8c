/*
 * Edits the connection settings held in LocalSqlPath.xml, a path relative to the current working
 * directory. On load, the children of the SharedSV root fill the text boxes and the check box.
 * Save and the create-database button reload the file, copy the controls into the matching
 * elements and write it back. The test button builds a connection through the shared server field
 * from the current control values, not from the file. Save sets DialogResult to OK and the exit
 * button sets it to Cancel, which closes the form when it is shown with ShowDialog.
 */
using DLLSetting_Server.Frm;
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using static System.Windows.Forms.LinkLabel;
using DevComponents.DotNetBar.Controls;

namespace DLLSetting_Server.Frm
{
    public partial class Setting_Server : Form
    {
        /// <summary>
        /// One instance serves every test click. The test relies on ConnectionSqlServer assigning
        /// its con member before con is opened.
        /// </summary>
        Local_Main_SqlServer server = new Local_Main_SqlServer();
        public Setting_Server()
        {

            InitializeComponent();
        }

        private void buttonX2_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void buttonX1_Click(object sender, EventArgs e)
        {

        }

        private void Setting_Server_Load(object sender, EventArgs e)
        {
            load_Loac_Con();
        }

        void load_Loac_Con()
        {
            XmlDocument doc = new XmlDocument();
            XmlNodeList nodes = null;
            // FileShare.ReadWrite lets the read succeed while another process holds the file open
            // for writing. The using block closes the stream before anything else touches the
            // path.
            using (FileStream filestream = new FileStream("LocalSqlPath.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                doc.Load(filestream);
            }
            // The root element must be named SharedSV. Otherwise [0] yields no node, and reading
            // ChildNodes throws, which this method does not catch.
            nodes = doc.SelectNodes("/SharedSV")[0].ChildNodes;

            // Fields are matched by element name, so their order in the file does not matter.
            // Unknown elements are ignored. A missing element leaves the designer default in
            // place, such as "SELRALIX.mdf" for Txtlocaldb. If an element appears twice, the last
            // one wins. "Passowrd" must match the file's spelling exactly.
            for (int x = 0; x < nodes.Count; x++)
            {
                if (nodes[x].Name == "PC_Name")
                    Txt_PC_Name_Local.Text = nodes[x].InnerText;

                else if (nodes[x].Name == "Server_Name")
                    Txt_Server_Name_Local.Text = nodes[x].InnerText;

                else if (nodes[x].Name == "DB_Name")
                    Txt_DB_Name_Local.Text = nodes[x].InnerText;

                else if (nodes[x].Name == "User_Name")
                    Txt_User_Name_Local.Text = nodes[x].InnerText;

                else if (nodes[x].Name == "Passowrd")
                    Txt_Passowrd_Local.Text = nodes[x].InnerText;
                else if (nodes[x].Name == "islocaldb")
                    chk_islocaldb.Checked = Convert.ToBoolean(Convert.ToInt32(nodes[x].InnerText));
                else if (nodes[x].Name == "localdb")
                    Txtlocaldb.Text = nodes[x].InnerText;
            }


        }


        /// <summary>
        /// The file is reloaded rather than rebuilt, so other content and element order are kept.
        /// Only elements already present are updated, and a missing element is not added.
        /// </summary>
        private void Btn_Save__Click(object sender, EventArgs e)
        {

            try
            {
                Cursor = Cursors.WaitCursor;
                XmlDocument doc = new XmlDocument();
                XmlNodeList nodes = null;
                using (FileStream filestream = new FileStream("LocalSqlPath.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    doc.Load(filestream);
                }
                nodes = doc.SelectNodes("/SharedSV")[0].ChildNodes;

                // The check box is stored as digits. For example, Checked true becomes
                // Convert.ToInt32(true) = 1 and is written as "1", which load_Loac_Con turns back
                // into true.
                for (int x = 0; x < nodes.Count; x++)
                {
                    if (nodes[x].Name == "PC_Name")
                        nodes[x].InnerText = Txt_PC_Name_Local.Text;

                    else if (nodes[x].Name == "Server_Name")
                        nodes[x].InnerText = Txt_Server_Name_Local.Text;

                    else if (nodes[x].Name == "DB_Name")
                        nodes[x].InnerText = Txt_DB_Name_Local.Text;

                    else if (nodes[x].Name == "User_Name")
                        nodes[x].InnerText = Txt_User_Name_Local.Text;

                    else if (nodes[x].Name == "Passowrd")
                        nodes[x].InnerText = Txt_Passowrd_Local.Text;

                    else if (nodes[x].Name == "islocaldb")
                        nodes[x].InnerText = Convert.ToString(Convert.ToInt32(chk_islocaldb.Checked));
                    else if (nodes[x].Name == "localdb")
                        nodes[x].InnerText = Txtlocaldb.Text;
                }

                // The read stream is already closed, so Save can reopen the same path for writing.
                doc.Save("LocalSqlPath.xml");
                MessageBox.Show("تم الحفظ بنجاح");
                // This is reached only when no exception occurred. On failure the catch shows a
                // message and the form stays open with its edits.
                this.DialogResult = DialogResult.OK;
            }
            catch (Exception)
            {
                MessageBox.Show("هناك مشكلة في حفظ البيانات");
            }
            finally
            {
                Cursor = Cursors.Default;
            }

        }

        /// <summary>
        /// The connection is built from the unsaved values on screen, so settings can be tried
        /// before they are written.
        /// </summary>
        private void Btn_Test_Con_Local_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor = Cursors.WaitCursor;
               
                server.ConnectionSqlServer(Txt_PC_Name_Local.Text, Txt_Server_Name_Local.Text, Txt_DB_Name_Local.Text, Txt_User_Name_Local.Text, Txt_Passowrd_Local.Text, chk_islocaldb.Checked, Txtlocaldb.Text);
               
                // A failed Open throws, and the catch block reports it instead of the else branch.
                server.con.Open();
                if (server.con.State == System.Data.ConnectionState.Open)
                {
                    MessageBox.Show("تم الانصال بنجاح");
                }
                else
                {
                    MessageBox.Show("خطاء في الاتصال");
                }
                server.con.Close();

            }
            catch (Exception)
            {
                MessageBox.Show("هناك مشكلة في فحص قاعدة البيانات البيانات");
            }
            finally
            {
                Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Cancel closes a modal form without writing anything, so edits since the last save are
        /// dropped.
        /// </summary>
        private void buttonX1_Click_1(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// This handler first repeats the same write as Save, then runs database creation. Unlike
        /// Save, it leaves DialogResult unset, so the form stays open afterwards.
        /// </summary>
        private void Btn_Clere_Local_Click(object sender, EventArgs e)
        {

            try
            {
                Cursor = Cursors.WaitCursor;
                XmlDocument doc = new XmlDocument();
                XmlNodeList nodes = null;
                using (FileStream filestream = new FileStream("LocalSqlPath.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    doc.Load(filestream);
                }
                nodes = doc.SelectNodes("/SharedSV")[0].ChildNodes;

                for (int x = 0; x < nodes.Count; x++)
                {
                    if (nodes[x].Name == "PC_Name")
                        nodes[x].InnerText = Txt_PC_Name_Local.Text;

                    else if (nodes[x].Name == "Server_Name")
                        nodes[x].InnerText = Txt_Server_Name_Local.Text;

                    else if (nodes[x].Name == "DB_Name")
                        nodes[x].InnerText = Txt_DB_Name_Local.Text;

                    else if (nodes[x].Name == "User_Name")
                        nodes[x].InnerText = Txt_User_Name_Local.Text;

                    else if (nodes[x].Name == "Passowrd")
                        nodes[x].InnerText = Txt_Passowrd_Local.Text;
                    else if (nodes[x].Name == "islocaldb")
                        nodes[x].InnerText = Convert.ToString(Convert.ToInt32(chk_islocaldb.Checked));
                    else if (nodes[x].Name == "localdb")
                        nodes[x].InnerText = Txtlocaldb.Text;
                }

                // The write comes before UpdateDB is created, so any error while loading or saving
                // the file skips database creation and shows the failure message.
                doc.Save("LocalSqlPath.xml");
                UpdateDB DbCr = new UpdateDB();
                DbCr.DatabaseCreateed();
                MessageBox.Show("تم إنشاء قاعدة البيانات بنجاح");

            }
            catch (Exception)
            {
                MessageBox.Show("هناك مشكلة في إنشاء قاعدة البيانات البيانات");
            }
            finally
            {
                Cursor = Cursors.Default;
            }
        }
    }
}
