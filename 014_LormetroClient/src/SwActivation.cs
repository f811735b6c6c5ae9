/*
 * Stores and checks a signed license for the product named by ProductName, kept in a per-product
 * folder under the user's Personal folder. Activate sends a product key and this machine's
 * thumbprint to the activation service and writes the returned KeyActivationInfo to the license
 * file as XML. It then rereads that file through GetActivationData, which checks the DSA signature
 * against PublicKey and compares the stored thumbprint with the current one. ProductName and
 * PublicKey must be set before any instance is created.
 */
using Lormetro.Core;
using Lormetro.Client.net2.Services;
using System;
using System.IO;
using System.Text;
using System.Xml.Serialization;
using System.Security.Cryptography;
using System.Xml;
using Lormetro.Core.Helpers;
using Lormetro.Client.Helpers;

namespace Lormetro.Client
{
    public class SwActivation
    {
        /// <summary>
        /// ProductName names both the license folder and the license file, and PublicKey holds the
        /// DSA key XML used to verify signatures; if either is empty, the constructor throws.
        /// </summary>
        public static string ProductName = "";
        public static string PublicKey = "";
        
        private static SwActivation _instance;
        /// <summary>
        /// The instance is created lazily, with no locking. If the constructor throws, _instance
        /// stays null, so a later get tries again.
        /// </summary>
        public static SwActivation Instance 
        {
            get 
            {
                if (_instance == null) 
                {
                    _instance = new SwActivation();
                }

                return _instance;
            }
        }

        private string _url;
        public string ServiceUrl
        {
            get { return _url; }
            set { _url = value; }
        }

        public SwActivation()
        {
            bool b = false;

            if ((string.IsNullOrEmpty(ProductName)) ||
                (string.IsNullOrEmpty(PublicKey)))
                b = true;

            if (b)
                throw new Exception("Lic Identity");
        }

        private string GetLicenseFilePath()
        {
            // For example, ProductName "Foo" gives <Personal>\Foo\Foo_license.txt.
            return Path.Combine(GetLicenseFolderPath(), string.Concat(ProductName,"_license.txt"));
        }

        private string GetLicenseFolderPath()
        {
            return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ProductName);
        }

        /// <summary>
        /// Joins the hardware id and a MurmurHash of the domain name plus user name with a hyphen,
        /// so the value differs per machine and per user account.
        /// </summary>
        public string GetThumbprint()
        {
            MurmurHash mhash = new MurmurHash();

            return string.Format("{0}-{1}",
                HardwareId.Value(),
                mhash.Hash(Encoding.UTF8.GetBytes(Environment.UserDomainName+Environment.UserName))
                );
        }

        /// <summary>
        /// Returns null when the file is missing or fails a check, but a malformed file makes
        /// Deserialize throw instead.
        /// </summary>
        public KeyActivationData GetActivationData()
        {
            KeyActivationData data = null;

            FileInfo fi = new FileInfo(this.GetLicenseFilePath());

            if (!fi.Exists)
                return data;

            using (FileStream fs = new FileStream(this.GetLicenseFilePath(), FileMode.Open))
            {
                KeyActivationInfo ai = null;

                XmlSerializer serializer = new XmlSerializer(typeof(KeyActivationInfo));

                ai = (KeyActivationInfo)serializer.Deserialize(fs);

                bool invalid = (ai == null) || (string.IsNullOrEmpty(ai.Signature)) || (ai.Data == null);

                if (!invalid)
                {
                    DSACryptoServiceProvider dsa = new DSACryptoServiceProvider();

                    dsa.FromXmlString(PublicKey);

                    // The signature covers the UTF-8 bytes of ai.Data.ToXml(), so that output must
                    // match the bytes that were signed.
                    bool isOk = dsa.VerifyData(Encoding.UTF8.GetBytes(ai.Data.ToXml()), Convert.FromBase64String(ai.Signature));


                    bool thumbprintOk = false;


                    // The comparison is accepted only when the result is below 40 or between 1000
                    // and 1020 inclusive. Any other result rejects the license, even with a valid
                    // signature.
                    int cr = ClientThumbprint.FromString(ai.Data.ActivatedWithClientThumbprint).CompareTo(GetThumbprint());

                    if ((cr < 40) || ((cr >= 1000) && (cr <= 1020)))
                        thumbprintOk = true;


                    invalid = !(isOk && thumbprintOk);
                }


                if (!invalid)
                    data = ai.Data;
                else
                    data = null;
            }

            return data;
        }

        public bool Activate(string productKey)
        {
            try
            {
                ProductKeyActivationService svc = new ProductKeyActivationService();
                // ServiceUrl only records the service's URL; the call itself does not read it.
                ServiceUrl = svc.Url;

                KeyActivationInfo ki = svc.ActivateKey(productKey, GetThumbprint());

                if (ki == null)
                    throw new Exception("Product key is invalid!");

                DirectoryInfo di = new DirectoryInfo(this.GetLicenseFolderPath());

                if (!di.Exists)
                    di.Create();

                // FileMode.Create overwrites any earlier license file.
                using (FileStream fs = new FileStream(this.GetLicenseFilePath(), FileMode.Create))
                using (XmlTextWriter xtw = new XmlTextWriter(fs, Encoding.UTF8))
                {

                    XmlSerializer serializer = new XmlSerializer(typeof(KeyActivationInfo));

                    serializer.Serialize(xtw, ki);
                }

                // The result comes from checking the saved file again, so a response that fails
                // the signature or thumbprint check is still written to disk but returns false.
                return (this.GetActivationData() != null);
            }
            catch (Exception x)
            {
                throw x;
            }
        }
    }
}
