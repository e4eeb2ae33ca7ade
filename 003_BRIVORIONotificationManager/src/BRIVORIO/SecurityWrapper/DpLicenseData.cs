using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace BRIVORIO.SecurityWrapper
{
    [Serializable()]
    public class DpAddLicenseData
    {
        public String ErrorMessage { get; set; }
        public Boolean HasErrors { get; set; }

        static String GetFilePath()
        {
            return System.IO.Path.Combine(System.IO.Path.GetTempPath(), "NotificationManagerAddLicenseStatus.xml");
        }

        /// <summary>
        /// Speichern der Daten im XML-Format
        /// </summary>
        internal void Save()
        {
            XmlSerializer xmlObjekt = new XmlSerializer(GetType());
            String fileName = GetFilePath();

            // eine evtl. vorhandene alte Datei muss erst gelöscht werden, da ansonsten 
            // alte Daten an die neue Datei angehängt werden
            if (System.IO.File.Exists(fileName))
            {
                try
                {
                    System.IO.File.Delete(fileName);
                }
                catch
                {
                    // throws exception if file was created by other user
                }
            }

            try
            {
                System.IO.FileStream fs = System.IO.File.Create(fileName);
                xmlObjekt.Serialize(fs, this);
                fs.Close();
            }
            catch
            {
                // throws exception if file was created by other user
            }
        }

        /// <summary>
        /// Laden von XML Daten
        /// </summary>
        internal static DpAddLicenseData Load()
        {
            String fileName = GetFilePath();
            DpAddLicenseData data = null;

            if (System.IO.File.Exists(fileName))
            {
                try
                {
                    XmlSerializer serializer = new XmlSerializer(typeof(DpAddLicenseData));
                    System.IO.StreamReader sr = new System.IO.StreamReader(fileName);
                    data = (DpAddLicenseData)serializer.Deserialize(sr);
                    sr.Close();
                }
                catch
                {
                    // throws exception if file was created by other user
                }
            }
            return data;
        }
    }

    [Serializable()]
    public class DpLicenseDatas
    {
        public String ErrorMessage { get; set; }

        public Boolean HasErrors { get; set; }

        private List<DpLicenseData> _licenses;


        public List<DpLicenseData> Licenses
        {
            get { return _licenses ?? (_licenses = new List<DpLicenseData>()); }
            set { _licenses = value; }
        }

        internal static String GetLicensesFilePath()
        {
            return System.IO.Path.Combine(System.IO.Path.GetTempPath(), "NotificationManagerLicenses.xml");
        }

        /// <summary>
        /// Speichern der Xml Daten im XML-Format
        /// </summary>
        internal void Save()
        {
            XmlSerializer xmlObjekt = new XmlSerializer(GetType());
            String fileName = GetLicensesFilePath();

            // eine evtl. vorhandene alte Datei muss erst gelöscht werden, da ansonsten 
            // alte Daten an die neue Datei angehängt werden
            if (System.IO.File.Exists(fileName))
            {
                try
                {
                    System.IO.File.Delete(fileName);
                }
                catch
                {
                    // throws exception if file was created by other user
                }
            }

            try
            {
                System.IO.FileStream fs = System.IO.File.Create(fileName);
                xmlObjekt.Serialize(fs, this);
                fs.Close();
            }
            catch
            {
                // throws exception if file was created by other user
            }
        }

        /// <summary>
        /// Laden von XML Daten
        /// </summary>
        internal static DpLicenseDatas Load()
        {
            String fileName = GetLicensesFilePath();
            DpLicenseDatas data = null;

            if (System.IO.File.Exists(fileName))
            {
                try
                {
                    XmlSerializer serializer = new XmlSerializer(typeof(DpLicenseDatas));
                    System.IO.StreamReader sr = new System.IO.StreamReader(fileName);
                    data = (DpLicenseDatas)serializer.Deserialize(sr);
                    sr.Close();
                }
                catch
                {
                    // throws exception if file was created by other user
                }
            }
            return data;
        }
    }

    public class DpLicenseData
    {
        public String DisplayName { get; set; }

        public String CustomerCode { get; set; }
        public String ProductName { get; set; }

        public String SerialNumber { get; set; }
        public Int32 Status { get; set; }

        public DateTime ExpiryDate { get; set; }
        public DateTime SmcExpiryDate { get; set; }

        public Int32 ProductType { get; set; }

        public Int32 OemId { get; set; }

        public Int32 ActivationId { get; set; }
    }
}
