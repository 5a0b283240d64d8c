/*
 * Builds the SQL Server connection that the rest of the program reaches through the public con
 * field, alongside shared command, adapter, reader and table fields. Settings come from arguments
 * or from LocalSqlPath.xml, are copied into public fields, and become either a SQL-login
 * connection to PC_IP\Server_Name or a LocalDB connection attaching a database file. The
 * connection is created here but not opened, so callers open and close it.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.Xml;
using System.IO;

namespace DLLSetting_Server
{
   public class Local_Main_SqlServer
    {
        public System.Data.SqlClient.SqlDataReader dr;
        public string path = "";
        public System.Data.SqlClient.SqlConnection con = new System.Data.SqlClient.SqlConnection();
        public System.Data.SqlClient.SqlDataAdapter da = new System.Data.SqlClient.SqlDataAdapter();
        public System.Data.DataTable DataTable = new DataTable();
        public System.Data.SqlClient.SqlCommand cmd = new System.Data.SqlClient.SqlCommand();

        public string PC_IP = "";
        public string Server_Name = "";
        public string Database_Name = "";
        public string Username = "";
        public string Password = "";
        public string localdb = "";
        public bool islocaldb = false;


        public DataTable dt_FK_CONSTRAINT;
        public DataTable dt_PK_CONSTRAINT;
        public DataTable dt_FK_CONSTRAINT_Temp;
        public DataTable dt_PK_CONSTRAINT_Temp;


        /// <summary>
        /// Stores every argument in its field first so later code can read the settings back, then
        /// replaces con with a new connection for the chosen mode.
        /// </summary>
        public void ConnectionSqlServer(String PC_IP, String Server_Name, String Database_Name,
            String Username, String Password, Boolean islocaldb, string localdb)
        {
            this.PC_IP = PC_IP;
            this.Server_Name = Server_Name;
            this.Database_Name = Database_Name;
            this.Username = Username;
            this.Password = Password;
            this.islocaldb = islocaldb;
            this.localdb = localdb;
                
                if (islocaldb == false)
                {
                // Example: PC_IP "PC1" and Server_Name "SQLEXPRESS" give server=PC1\SQLEXPRESS, a
                // named instance; trusted_connection=False makes SQL Server use the User ID and
                // Password in the string.
                path = "server=" + PC_IP + "\\" + Server_Name + ";database=" + Database_Name + ";trusted_connection=False" +
                    " ; User ID = " + Username + " ; Password= " + Password + " ";
                    this.con = new System.Data.SqlClient.SqlConnection(path);
                }
                else
                {
                    // The local branch ignores the localdb argument and always attaches SELRALIX.mdf
                    // from the application's startup folder.
                    path = @"Data Source=(LocalDB)\MSSQLLocalDB;" +
                         @"AttachDbFilename="+Application.StartupPath+"\\SELRALIX.mdf;" +
                         "Integrated Security=True;Connect Timeout=30";
                    this.con = new System.Data.SqlClient.SqlConnection(path);
                }
                

            
        }


        /// <summary>
        /// Loads the settings from LocalSqlPath.xml in the working folder; islocaldb and localdb
        /// are not reset first, so if the file lacks those elements their earlier values stay.
        /// </summary>
        public void ConnectionSqlServer()
        {
            PC_IP = "";
            Server_Name = "";
            Database_Name = "";
            Username = "";
            Password = "";

            XmlDocument xmlDoc = new XmlDocument(); // Create an XML document object
            XmlNodeList nodes = null;
            using (var stream = new FileStream("LocalSqlPath.xml", FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                xmlDoc.Load(stream);

            }
            // Throws if the document has no SharedSV root, since the first match is then null.
            nodes = xmlDoc.SelectNodes("/SharedSV")[0].ChildNodes;
            for (int i = 0; i < nodes.Count; i++)
            {
                // Names must match exactly, including Passowrd; other elements are ignored and a
                // repeated one keeps its last value. islocaldb is parsed as an integer, so "1"
                // gives true, "0" false, and text such as "true" throws a FormatException.
                if (nodes[i].Name == "PC_Name")
                { PC_IP = nodes[i].InnerText; }
                else if (nodes[i].Name == "Server_Name")
                { Server_Name = nodes[i].InnerText; }
                else if (nodes[i].Name == "DB_Name")
                { Database_Name = nodes[i].InnerText; }
                else if (nodes[i].Name == "User_Name")
                { Username = nodes[i].InnerText;}
                else if (nodes[i].Name == "Passowrd")
                { Password = nodes[i].InnerText;}
                else if (nodes[i].Name == "islocaldb")
                { islocaldb = Convert.ToBoolean(Convert.ToInt32(nodes[i].InnerText)); }
                else if (nodes[i].Name == "localdb")
                { localdb = nodes[i].InnerText; }
            }
            // Saves the loaded document back to the same file; nothing in it is modified first.
            xmlDoc.Save("LocalSqlPath.xml");
            // Same two branches as the overload above, so equal settings yield identical strings.
            if (islocaldb == false)
            {
                path = "server=" + PC_IP + "\\" + Server_Name + ";database=" + Database_Name + ";trusted_connection=False" +
                    " ; User ID = " + Username + " ; Password= " + Password + " ";
                this.con = new System.Data.SqlClient.SqlConnection(path);
            }
            else
            {
                path = @"Data Source=(LocalDB)\MSSQLLocalDB;" +
                         @"AttachDbFilename=" + Application.StartupPath + "\\SELRALIX.mdf;" +
                         "Integrated Security=True;Connect Timeout=30";
                this.con = new System.Data.SqlClient.SqlConnection(path);
            }
        }
    }
}
