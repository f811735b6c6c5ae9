using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using Lormetro.Client;

namespace Lormetro.Core
{
    /// <summary>
    /// What an activated key grants: the edition (ProductFeatures), whether it is a trial and until
    /// when, who it is licensed to, and the client thumbprint it was activated with.
    /// </summary>
    public class KeyActivationData
    {
        public bool IsTrial { get; set; }

        public DateTime ValidToDateUtc { get; set; }

        public int ProductFeatures { get; set; }

        public string CustomerFullName { get; set; }

        public DateTime RegistrationDate { get; set; }

        public DateTime KeyEndDate { get; set; }

        public string ActivatedWithClientThumbprint { get; set; }

        /// <summary>
        /// The stored activation data, or null when there is none or it does not verify.
        /// </summary>
        public static KeyActivationData GetKeyActivation()
        {
            return SwActivation.Instance.GetActivationData();
        }

        /// <summary>
        /// The XML form that the signature covers: this object serialized without an XML
        /// declaration and without namespace declarations, in UTF-8.
        /// </summary>
        public string ToXml()
        {
            XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
            ns.Add("", "");

            XmlWriterSettings settings = new XmlWriterSettings();
            settings.OmitXmlDeclaration = true;
            settings.Encoding = new UTF8Encoding(false);

            using (MemoryStream ms = new MemoryStream())
            {
                using (XmlWriter xw = XmlWriter.Create(ms, settings))
                {
                    new XmlSerializer(typeof(KeyActivationData)).Serialize(xw, this, ns);
                }

                return Encoding.UTF8.GetString(ms.ToArray());
            }
        }
    }
}
