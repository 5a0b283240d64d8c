// Stand-in for the e-invoicing gateway's invoice validation: the invoice hash, the UUID, the
// signature and the signing certificate, checked with the same code as the SDK stand-in
// (EInvoiceCore.cs, linked from stubs/SDKNETFrameWorkLib).
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml;
using Org.BouncyCastle.X509;
using SDKNETFrameWorkLib;

namespace Gateways
{
    public static class InvoiceCheck
    {
        /// Error code -> message for each failed check; empty when the invoice passes. standard: the
        /// invoice's type name starts with "01" (a standard invoice, cleared rather than reported).
        public static Dictionary<string, string> Check(string invoice, string invoiceHash, string uuid, X509Certificate2 ca, out bool standard)
        {
            var errors = new Dictionary<string, string>();
            standard = false;
            XmlDocument doc;
            try
            {
                doc = EInvoiceCore.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(invoice ?? "")).TrimStart('\uFEFF'));
            }
            catch (Exception ex)
            {
                errors["Invalid-Invoice"] = "The invoice is not Base64 of an XML document: " + ex.Message;
                return errors;
            }
            standard = EInvoiceCore.Value(doc, "/*/cbc:InvoiceTypeCode/@name").StartsWith("01");
            string hash = EInvoiceCore.InvoiceHash(doc);
            if (hash != invoiceHash)
                errors["invoiceHash"] = "The invoice hash " + invoiceHash + " is not the hash of the invoice (" + hash + ")";
            if (EInvoiceCore.Value(doc, "/*/cbc:UUID") != uuid)
                errors["uuid"] = "The uuid " + uuid + " is not the invoice's cbc:UUID";
            string certificate = EInvoiceCore.Value(doc, "//ds:X509Certificate");
            if (certificate == "")
            {
                errors["signature"] = "The invoice is not signed";
                return errors;
            }
            try
            {
                var cert = EInvoiceCore.Certificate(certificate);
                cert.Verify(new X509CertificateParser().ReadCertificate(ca.RawData).GetPublicKey());
                if (EInvoiceCore.Value(doc, "//ds:Reference[@Id='invoiceSignedData']/ds:DigestValue") != hash || !EInvoiceCore.SignatureValid(doc, cert))
                    errors["signature"] = "The signature does not sign this invoice with the certificate's key";
            }
            catch (Exception ex)
            {
                errors["certificate"] = "The signing certificate was not issued by this gateway: " + ex.Message;
            }
            return errors;
        }
    }
}
