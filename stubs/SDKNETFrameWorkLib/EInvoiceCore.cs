// Stand-in for the e-invoicing SDK's own work (not the SDK itself): the invoice hash, the ECDSA
// signature, the certificate and the QR text, all taken from a UBL 2.1 invoice. It uses no SDK
// type, so the gateway stand-in can compile this file into itself as well.
using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.Xml;
using System.Text;
using System.Xml;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.OpenSsl;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;

namespace SDKNETFrameWorkLib
{
    internal static class EInvoiceCore
    {
        const string Ext = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2";
        const string Ds = "http://www.w3.org/2000/09/xmldsig#";
        const string Xades = "http://uri.etsi.org/01903/v1.3.2#";
        const string QrPath = "/*/cac:AdditionalDocumentReference[cbc:ID='QR']";

        public static XmlDocument Load(string path)
        {
            return Parse(File.ReadAllText(path));
        }

        /// The reader turns CRLF into LF, so the line ends of the text do not change the hash.
        public static XmlDocument Parse(string xml)
        {
            var doc = new XmlDocument { PreserveWhitespace = true };
            using (var r = XmlReader.Create(new StringReader(xml))) doc.Load(r);
            return doc;
        }

        public static XmlNamespaceManager Ns(XmlDocument doc)
        {
            var ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("ext", Ext);
            ns.AddNamespace("cac", "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2");
            ns.AddNamespace("cbc", "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2");
            ns.AddNamespace("ds", Ds);
            ns.AddNamespace("xades", Xades);
            return ns;
        }

        /// Text of the first node the XPath finds, trimmed; "" when there is none.
        public static string Value(XmlDocument doc, string xpath)
        {
            var n = doc.SelectSingleNode(xpath, Ns(doc));
            return n == null ? "" : n.InnerText.Trim();
        }

        /// Base64 of the SHA-256 of the canonical (C14N) invoice without ext:UBLExtensions,
        /// cac:Signature and the QR reference, so signing does not change it.
        public static string InvoiceHash(XmlDocument doc)
        {
            var copy = (XmlDocument)doc.Clone();
            var ns = Ns(copy);
            foreach (var n in copy.SelectNodes("/*/ext:UBLExtensions | /*/cac:Signature | " + QrPath, ns).Cast<XmlNode>().ToList())
                n.ParentNode.RemoveChild(n);
            return Convert.ToBase64String(Sha256(Canonical(copy)));
        }

        /// Digest of the signed properties block, as its SignedInfo reference holds it.
        public static string SignedPropertiesDigest(XmlDocument doc)
        {
            var el = doc.SelectSingleNode("//xades:SignedProperties", Ns(doc));
            if (el == null) return "";
            var alone = new XmlDocument { PreserveWhitespace = true };
            alone.LoadXml(el.OuterXml);
            return Convert.ToBase64String(Sha256(Canonical(alone)));
        }

        static byte[] Canonical(XmlDocument doc)
        {
            var t = new XmlDsigC14NTransform();
            t.LoadInput(doc);
            using (var s = (Stream)t.GetOutput(typeof(Stream)))
            using (var m = new MemoryStream())
            {
                s.CopyTo(m);
                return m.ToArray();
            }
        }

        public static byte[] Sha256(byte[] data)
        {
            using (var sha = SHA256.Create()) return sha.ComputeHash(data);
        }

        /// certificate: Base64 of the DER certificate (PEM body without its armour lines).
        public static X509Certificate Certificate(string certificate)
        {
            var c = new X509CertificateParser().ReadCertificate(Convert.FromBase64String(certificate));
            if (c == null) throw new InvalidDataException("The certificate is empty.");
            return c;
        }

        /// privateKey: Base64 body of an EC private key, SEC1 ("EC PRIVATE KEY") or PKCS#8.
        public static ECPrivateKeyParameters PrivateKey(string privateKey)
        {
            var der = Convert.FromBase64String(privateKey);
            try { return (ECPrivateKeyParameters)PrivateKeyFactory.CreateKey(der); }
            catch (Exception) { }
            var pem = "-----BEGIN EC PRIVATE KEY-----\n" + privateKey.Trim() + "\n-----END EC PRIVATE KEY-----";
            var pair = new PemReader(new StringReader(pem)).ReadObject() as AsymmetricCipherKeyPair;
            if (pair == null) throw new InvalidDataException("The private key is not an EC key.");
            return (ECPrivateKeyParameters)pair.Private;
        }

        /// The signature is SHA256withECDSA over the 32 bytes of the invoice hash.
        public static byte[] Sign(ECPrivateKeyParameters key, string invoiceHash)
        {
            var s = SignerUtilities.GetSigner("SHA-256withECDSA");
            s.Init(true, key);
            var data = Convert.FromBase64String(invoiceHash);
            s.BlockUpdate(data, 0, data.Length);
            return s.GenerateSignature();
        }

        /// True when the invoice's signature value signs the hash its signature holds, with the
        /// certificate's key.
        public static bool SignatureValid(XmlDocument doc, X509Certificate certificate)
        {
            var hash = Value(doc, "//ds:Reference[@Id='invoiceSignedData']/ds:DigestValue");
            var signature = Value(doc, "//ds:SignatureValue");
            if (hash == "" || signature == "") return false;
            try
            {
                var s = SignerUtilities.GetSigner("SHA-256withECDSA");
                s.Init(false, certificate.GetPublicKey());
                var data = Convert.FromBase64String(hash);
                s.BlockUpdate(data, 0, data.Length);
                return s.VerifySignature(Convert.FromBase64String(signature));
            }
            catch (Exception) { return false; }
        }

        /// Writes the signature block (ext:UBLExtensions, replacing any there) and the QR text, and
        /// returns the signed document's text.
        public static string SignInvoice(XmlDocument doc, string certificate, ECPrivateKeyParameters key)
        {
            var cert = Certificate(certificate);
            var pub = (ECPublicKeyParameters)cert.GetPublicKey();
            if (!pub.Q.Equals(key.Parameters.G.Multiply(key.D).Normalize()))
                throw new InvalidDataException("The private key does not belong to the certificate.");
            var ns = Ns(doc);
            var hash = InvoiceHash(doc);
            var block = new XmlDocument();
            block.LoadXml(string.Format(
                "<ext:UBLExtensions xmlns:ext=\"{0}\"><ext:UBLExtension><ext:ExtensionURI>urn:oasis:names:specification:ubl:dsig:enveloped:xades</ext:ExtensionURI><ext:ExtensionContent>" +
                "<sig:UBLDocumentSignatures xmlns:sig=\"urn:oasis:names:specification:ubl:schema:xsd:CommonSignatureComponents-2\" xmlns:sac=\"urn:oasis:names:specification:ubl:schema:xsd:SignatureAggregateComponents-2\" xmlns:sbc=\"urn:oasis:names:specification:ubl:schema:xsd:SignatureBasicComponents-2\" xmlns:cbc=\"urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2\">" +
                "<sac:SignatureInformation><cbc:ID>urn:oasis:names:specification:ubl:signature:1</cbc:ID><sbc:ReferencedSignatureID>urn:oasis:names:specification:ubl:signature:Invoice</sbc:ReferencedSignatureID>" +
                "<ds:Signature xmlns:ds=\"{1}\" Id=\"signature\"><ds:SignedInfo><ds:CanonicalizationMethod Algorithm=\"http://www.w3.org/TR/2001/REC-xml-c14n-20010315\" /><ds:SignatureMethod Algorithm=\"http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha256\" />" +
                "<ds:Reference Id=\"invoiceSignedData\" URI=\"\"><ds:DigestMethod Algorithm=\"http://www.w3.org/2001/04/xmlenc#sha256\" /><ds:DigestValue>{3}</ds:DigestValue></ds:Reference>" +
                "<ds:Reference Type=\"http://www.w3.org/2000/09/xmldsig#SignatureProperties\" URI=\"#xadesSignedProperties\"><ds:DigestMethod Algorithm=\"http://www.w3.org/2001/04/xmlenc#sha256\" /><ds:DigestValue /></ds:Reference></ds:SignedInfo>" +
                "<ds:SignatureValue>{4}</ds:SignatureValue><ds:KeyInfo><ds:X509Data><ds:X509Certificate>{5}</ds:X509Certificate></ds:X509Data></ds:KeyInfo>" +
                "<ds:Object><xades:QualifyingProperties xmlns:xades=\"{2}\" Target=\"signature\"><xades:SignedProperties Id=\"xadesSignedProperties\"><xades:SignedSignatureProperties><xades:SigningTime>{6}</xades:SigningTime>" +
                "<xades:SigningCertificate><xades:Cert><xades:CertDigest><ds:DigestMethod Algorithm=\"http://www.w3.org/2001/04/xmlenc#sha256\" /><ds:DigestValue>{7}</ds:DigestValue></xades:CertDigest>" +
                "<xades:IssuerSerial><ds:X509IssuerName>{8}</ds:X509IssuerName><ds:X509SerialNumber>{9}</ds:X509SerialNumber></xades:IssuerSerial></xades:Cert></xades:SigningCertificate>" +
                "</xades:SignedSignatureProperties></xades:SignedProperties></xades:QualifyingProperties></ds:Object></ds:Signature></sac:SignatureInformation></sig:UBLDocumentSignatures></ext:ExtensionContent></ext:UBLExtension></ext:UBLExtensions>",
                Ext, Ds, Xades, hash, Convert.ToBase64String(Sign(key, hash)), Convert.ToBase64String(cert.GetEncoded()),
                DateTime.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss"), Convert.ToBase64String(Sha256(cert.GetEncoded())),
                System.Security.SecurityElement.Escape(cert.IssuerDN.ToString()), cert.SerialNumber));
            var ext = doc.ImportNode(block.DocumentElement, true);
            var old = doc.SelectSingleNode("/*/ext:UBLExtensions", ns);
            if (old != null) doc.DocumentElement.ReplaceChild(ext, old);
            else doc.DocumentElement.PrependChild(ext);
            doc.SelectSingleNode("//ds:Reference[@URI='#xadesSignedProperties']/ds:DigestValue", ns).InnerText = SignedPropertiesDigest(doc);

            var qr = doc.SelectSingleNode(QrPath + "/cac:Attachment/cbc:EmbeddedDocumentBinaryObject", ns);
            if (qr == null) throw new InvalidDataException("The invoice has no QR reference (cac:AdditionalDocumentReference with cbc:ID QR).");
            qr.InnerText = QrText(doc);
            return doc.OuterXml;
        }

        /// Base64 of the QR TLV: 1 seller name, 2 VAT number, 3 time stamp, 4 total with VAT,
        /// 5 VAT total, 6 invoice hash, 7 signature, 8 public key, 9 certificate signature.
        public static string QrText(XmlDocument doc)
        {
            var signature = Value(doc, "//ds:SignatureValue");
            var certificate = Value(doc, "//ds:X509Certificate");
            if (signature == "" || certificate == "") throw new InvalidDataException("The invoice is not signed.");
            var cert = Certificate(certificate);
            var party = "/*/cac:AccountingSupplierParty/cac:Party/";
            var tlv = new MemoryStream();
            Action<int, byte[]> add = (tag, v) =>
            {
                if (v.Length > 255) throw new InvalidDataException("QR field " + tag + " is longer than 255 bytes.");
                tlv.WriteByte((byte)tag);
                tlv.WriteByte((byte)v.Length);
                tlv.Write(v, 0, v.Length);
            };
            Action<int, string> text = (tag, v) => add(tag, Encoding.UTF8.GetBytes(v));
            text(1, Value(doc, party + "cac:PartyLegalEntity/cbc:RegistrationName"));
            text(2, Value(doc, party + "cac:PartyTaxScheme/cbc:CompanyID"));
            text(3, Value(doc, "/*/cbc:IssueDate") + "T" + Value(doc, "/*/cbc:IssueTime"));
            text(4, Value(doc, "/*/cac:LegalMonetaryTotal/cbc:TaxInclusiveAmount"));
            text(5, Value(doc, "/*/cac:TaxTotal/cbc:TaxAmount"));
            text(6, InvoiceHash(doc));
            text(7, signature);
            add(8, SubjectPublicKeyInfoFactory.CreateSubjectPublicKeyInfo(cert.GetPublicKey()).GetDerEncoded());
            add(9, cert.GetSignature());
            return Convert.ToBase64String(tlv.ToArray());
        }

        public static string EmbeddedQr(XmlDocument doc)
        {
            return Value(doc, QrPath + "/cac:Attachment/cbc:EmbeddedDocumentBinaryObject");
        }
    }
}
