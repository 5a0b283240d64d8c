/*
 * Creates the configured database on a SQL Server instance and fills it from a script. Settings
 * are re-read from LocalSqlPath.xml on each call; DatabaseCreateed checks master for the name and,
 * only when it is absent, creates the database and runs Create_Tables, which executes
 * db_script.sql batch by batch against it.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;
using System.Xml;
using System.Windows.Forms;
using System.Text.RegularExpressions;

namespace DLLSetting_Server
{
   public class UpdateDB
    {
        public string path = "";
        public string PC_Name_Local = "";
        public string Server_Name = "";
        public string DB_Name = "";
        public string User_Name = "";
        public string Passowrd = "";
        /// <summary>
        /// Unlike the connection class this has no LocalDB mode, so path is always a SQL-login
        /// string to the named database.
        /// </summary>
        private void load_Loac_Con()
        {
            XmlDocument xmlDoc = new XmlDocument(); // Create an XML document object
            xmlDoc.Load("LocalSqlPath.xml");
            XmlNodeList nodes = xmlDoc.SelectNodes("/SharedSV")[0].ChildNodes;
            for (int i = 0; i < nodes.Count; i++)
            {
                if (nodes[i].Name == "PC_Name")
                { PC_Name_Local = nodes[i].InnerText; }
                else if (nodes[i].Name == "Server_Name")
                { Server_Name = nodes[i].InnerText; }
                else if (nodes[i].Name == "DB_Name")
                { DB_Name = nodes[i].InnerText; }
                else if (nodes[i].Name == "User_Name")
                { User_Name = nodes[i].InnerText; }
                else if (nodes[i].Name == "Passowrd")
                { Passowrd = nodes[i].InnerText; }
            }
            xmlDoc.Save("LocalSqlPath.xml");
            path = "server=" + PC_Name_Local + "\\" + Server_Name + ";database=" + DB_Name +
                    ";trusted_connection=False" +
                    " ; User ID = " + User_Name + " ; Password= " + Passowrd + " ";
        }
        public void DatabaseCreateed()
        {
            load_Loac_Con();
            // Targets master because the database being checked may not exist yet.
            string connectionString = "Data Source=" + PC_Name_Local + "\\" + Server_Name + ";Initial Catalog=master;trusted_connection=False" +
                    " ; User ID = " + User_Name + " ; Password= " + Passowrd + "";
            SqlConnection connection = new SqlConnection(connectionString);
            try
            {
                connection.Open();
                // A parameter works for this query, but CREATE DATABASE cannot take one, so the
                // name is bracket-quoted below instead.
                SqlCommand command = new SqlCommand("SELECT COUNT(*) FROM sys.databases WHERE name = @name", connection);
                command.Parameters.AddWithValue("@name", DB_Name);
                int count = Convert.ToInt32(command.ExecuteScalar());
                if (count > 0)
                {

                    MessageBox.Show("Database already exists!");
                }
                else
                {
                    // database does not exist, create it
                    string quotedName = "[" + DB_Name.Replace("]", "]]") + "]";
                    command.Parameters.Clear();
                    // Quoting example: a]b becomes [a]]b], so a bracket in the name cannot end the
                    // identifier early.
                    command.CommandText = "CREATE DATABASE " + quotedName + " COLLATE Arabic_CI_AS; ALTER DATABASE " + quotedName + " SET RECOVERY FULL;";
                    command.ExecuteNonQuery();
                    // Tables are created only for a newly created database; an existing one gets
                    // just the message.
                    Create_Tables();
                }
            }
            finally
            {
                connection.Close();
            }
        }
        /// <summary>
        /// Can be called alone: it reloads settings and opens its own connection to the configured
        /// database.
        /// </summary>
        public void Create_Tables()
        {
            load_Loac_Con();
            string script = File.ReadAllText(Application.StartupPath + "\\db_script.sql");
            // Splits on lines holding only GO in any case, since GO is a client-side separator the
            // server rejects; a line "GO 5" does not match.
            IEnumerable<string> commandStrings = Regex.Split(script, @"^\s*GO\s*$",
                                RegexOptions.Multiline | RegexOptions.IgnoreCase);
            {
                SqlConnection con = new SqlConnection(path);
                // The pool keeps a failed login to the database from before it was created for a
                // while, and would answer this open with that failure.
                SqlConnection.ClearPool(con);
                con.Open();
                foreach (string commandString in commandStrings)
                {
                    // Blank pieces, such as text after a final GO, are skipped; an exception in
                    // one batch is swallowed, so later batches still run.
                    if (commandString.Trim() != "")
                    {
                        try
                        {
                            SqlCommand cmd = new SqlCommand(commandString, con);
                            cmd.ExecuteNonQuery();
                        }
                        catch 
                        { }
                    }
                }
                con.Close();
            }
        }
    }
}
