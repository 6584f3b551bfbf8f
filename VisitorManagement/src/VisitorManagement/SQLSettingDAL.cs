/*
 * Keeps the SQL Server connection settings in the XML document returned by
 * VisitorHelper.ConnectionSettingXML and turns them into MySQLHelper.SqlHelper.DBName and strCon.
 * The write methods store each value through EncryptSettingPar and save the file to
 * VisitorHelper.xmlPath; SettingSQLConeciton reads the values back through DecryptSettingPar and
 * chooses an integrated-security or SQL-login connection string from the WindowsAuthentication
 * element. Values without the encryption prefix are read back unchanged, so the file may mix plain
 * and encrypted entries.
 */
using System;
using System.Xml.Linq;
using FCARD.Common.Cryptography;

namespace VisitorManagement
{
    public class SQLSettingDAL
    {
        public void SettingSQLConeciton()
        {
            XDocument xd = VisitorHelper.ConnectionSettingXML();
            XElement eRoot = xd.Root;
            XElement eDBName = eRoot.Element("DBName");
            // A missing DBName element falls back to a fixed default name, which still passes
            // through DecryptSettingPar and comes back unchanged because it lacks the prefix.
            if (eDBName == null)
            {
                MySQLHelper.SqlHelper.DBName = "Card3500";
            }
            else
            {
                MySQLHelper.SqlHelper.DBName = eDBName.Value;
            }
            MySQLHelper.SqlHelper.DBName = DecryptSettingPar(MySQLHelper.SqlHelper.DBName);
            string strDataSource;
            // WindowsAuthentication must exist; only the exact text "true" selects integrated
            // security, and anything else, including "True", takes the SQL-login branch.
            if (eRoot.Element("WindowsAuthentication").Value == "true")
            {
                strDataSource = eRoot.Element("DataSource").Value;
                strDataSource = DecryptSettingPar(strDataSource);


                MySQLHelper.SqlHelper.strCon = "Provider=SQLOLEDB;Integrated Security=SSPI;Persist Security Info =true;"
                    + "Initial Catalog=" + MySQLHelper.SqlHelper.DBName
                    + ";Data Source=" + strDataSource + ";";
            }
            else
            {
                // In this branch DataSource, SQLUserID and SQLPassword must all exist, since their
                // Value is read without a null check.
                XElement eDataSource = eRoot.Element("DataSource");
                XElement eUserID = eRoot.Element("SQLUserID");
                XElement ePassword = eRoot.Element("SQLPassword");

                strDataSource = eDataSource.Value;
                string strUserID = eUserID.Value;
                string strPassword = ePassword.Value;

                strDataSource = DecryptSettingPar(strDataSource);
                strUserID = DecryptSettingPar(strUserID);
                strPassword = DecryptSettingPar(strPassword);

                MySQLHelper.SqlHelper.strCon = "Data Source=" + strDataSource + ";"
                    + "Initial Catalog=" + MySQLHelper.SqlHelper.DBName + ";"
                    + "User ID=" + strUserID + ";Password=" + strPassword
                    + "; Provider=SQLOLEDB;";
            }
        }

        //----设置“Setting.xml”文档中值的加密和解密
        public static string EncryptSettingPar(string sValue)
        {
            string sKey = "KEY_0000";
            string sIV = "IV_00000";
            sValue = new DES_C().EncryptText3Des(sValue, sKey, sIV);

            // The "%E%" prefix is what DecryptSettingPar looks for to tell encrypted values from
            // plain ones.
            return "%E%" + sValue;
        }

        public static string DecryptSettingPar(string sValue)
        {
            string sKey = "KEY_0000";
            string sIV = "IV_00000";

            // Only values longer than 10 characters that start with "%E%" are decrypted; "%E%abc"
            // (6 characters) or any unprefixed text is returned as it is.
            if (sValue.Length > 10)
            {
                if (sValue.StartsWith("%E%"))
                {
                    sValue = sValue.Substring(3);
                    sValue = new DES_C().DecryptText3Des(sValue, sKey, sIV);
                    return sValue;
                }
                else
                {
                    return sValue;
                }
            }
            else
            {
                return sValue;
            }
        }


        //SQL设置，在“Setting.xml”文档中生成数据
        public void SettingSQLXMLWindows(string DBName, string dataSoure)
        {
            XDocument xd = VisitorHelper.ConnectionSettingXML();

            XElement xeRoot = xd.Root;
            //WindowsAuthentication
            XElement xeWinAut = xeRoot.Element("WindowsAuthentication");
            XElement xeDataSource = xeRoot.Element("DataSource");
            XElement xeDBName = xeRoot.Element("DBName");
            // DBName is created when absent, but WindowsAuthentication and DataSource must already
            // be in the document.
            if (xeDBName == null)
            {
                xeDBName = new XElement("DBName");
                xeRoot.Add(xeDBName);
            }
            // The stored name comes from SqlHelper.DBName rather than from the DBName argument.
            xeDBName.Value = EncryptSettingPar(MySQLHelper.SqlHelper.DBName);
            xeWinAut.Value = "true";
            xeDataSource.Value = EncryptSettingPar(dataSoure);
            // SQLUserID and SQLPassword keep whatever values they had in Windows mode.
            xd.Save(VisitorHelper.xmlPath);

        }

        internal void SettingSQLXMLIDPsw(string DBName, string dataSource, string id, string pws)
        {
            XDocument xd = VisitorHelper.ConnectionSettingXML();
            XElement xeRoot = xd.Root;
            XElement xeWinAut = xeRoot.Element("WindowsAuthentication");
            XElement xeDataSource = xeRoot.Element("DataSource");
            XElement xeUserID = xeRoot.Element("SQLUserID");
            XElement xePassword = xeRoot.Element("SQLPassword");
            XElement xeDBName = xeRoot.Element("DBName");
            // Here WindowsAuthentication, DataSource, SQLUserID and SQLPassword must all exist;
            // only DBName is added when missing.
            if (xeDBName == null)
            {
                xeDBName = new XElement("DBName");
                xeRoot.Add(xeDBName);
            }
            xeDBName.Value = EncryptSettingPar(MySQLHelper.SqlHelper.DBName);
            xeWinAut.Value = "false";
            xeUserID.Value = EncryptSettingPar(id);
            xeDataSource.Value = EncryptSettingPar(dataSource);
            xePassword.Value = EncryptSettingPar(pws);
            xd.Save(VisitorHelper.xmlPath);
        }
    }
}
