// Stand-in for the e-invoicing SDK's business classes: each call takes the path of an invoice XML
// file, does the work on that file (EInvoiceCore) and answers with a ResponseDTO.
using System;
using System.Collections.Generic;
using SDKNETFrameWorkLib.Entities;

namespace SDKNETFrameWorkLib.BLL
{
    static class Reply
    {
        public static ResponseDTO Of(bool valid, string value, string message)
        {
            return new ResponseDTO { IsValid = valid, ResultedValue = value, ErrorMessage = message };
        }

        public static ResponseDTO Failed(Exception e)
        {
            return Of(false, "", e.Message);
        }

        public static string Verdict(string what, bool ok)
        {
            return what + (ok ? ": PASS" : ": FAIL");
        }
    }

    public class HashingValidator
    {
        public ResponseDTO GenerateEInvoiceHashing(string path)
        {
            try
            {
                var doc = EInvoiceCore.Load(path);
                var hash = EInvoiceCore.InvoiceHash(doc);
                var note = EInvoiceCore.Value(doc, "//ds:SignatureValue") == "" ? "The invoice is not signed; its hash is " + hash : "";
                return Reply.Of(true, hash, note);
            }
            catch (Exception e) { return Reply.Failed(e); }
        }

        public ResponseDTO ValidateEInvoiceHashing(string path)
        {
            try
            {
                var doc = EInvoiceCore.Load(path);
                var hash = EInvoiceCore.InvoiceHash(doc);
                var signed = EInvoiceCore.Value(doc, "//ds:Reference[@Id='invoiceSignedData']/ds:DigestValue");
                var ok = hash == signed;
                return Reply.Of(ok, hash, Reply.Verdict("Invoice hash", ok) + Environment.NewLine +
                    "computed: " + hash + Environment.NewLine + "signed:   " + signed);
            }
            catch (Exception e) { return Reply.Failed(e); }
        }
    }

    public class QRValidator
    {
        public ResponseDTO GenerateEInvoiceQRCode(string path)
        {
            try { return Reply.Of(true, EInvoiceCore.QrText(EInvoiceCore.Load(path)), ""); }
            catch (Exception e) { return Reply.Failed(e); }
        }

        public ResponseDTO ValidateEInvoiceQRCode(string path)
        {
            try
            {
                var doc = EInvoiceCore.Load(path);
                var qr = EInvoiceCore.QrText(doc);
                var ok = qr == EInvoiceCore.EmbeddedQr(doc);
                return Reply.Of(ok, qr, Reply.Verdict("QR code", ok) + (ok ? "" : Environment.NewLine + "The QR in the invoice does not match its data, hash or signature."));
            }
            catch (Exception e) { return Reply.Failed(e); }
        }
    }

    public class EInvoiceValidator
    {
        /// Checks hash, signed properties, signature (with certificateContent, or the invoice's
        /// own certificate when it is blank), QR and the previous invoice hash (PIH).
        public ResponseDTO ValidateEInvoice(string path, string certificateContent, string previousInvoiceHash)
        {
            try
            {
                var doc = EInvoiceCore.Load(path);
                var lines = new List<string>();
                var all = true;
                Action<string, bool> check = (what, ok) => { all &= ok; lines.Add(Reply.Verdict(what, ok)); };
                // Only these five checks run; no XML schema or business rules are applied, which
                // the real SDK's validation also checks and reports.
                check("Invoice hash", EInvoiceCore.InvoiceHash(doc) == EInvoiceCore.Value(doc, "//ds:Reference[@Id='invoiceSignedData']/ds:DigestValue"));
                check("Signed properties", EInvoiceCore.SignedPropertiesDigest(doc) == EInvoiceCore.Value(doc, "//ds:Reference[@URI='#xadesSignedProperties']/ds:DigestValue"));
                var certificate = string.IsNullOrWhiteSpace(certificateContent) ? EInvoiceCore.Value(doc, "//ds:X509Certificate") : certificateContent;
                bool signature;
                try { signature = EInvoiceCore.SignatureValid(doc, EInvoiceCore.Certificate(certificate)); }
                catch (Exception) { signature = false; }
                check("Signature", signature);
                bool qr;
                try { qr = EInvoiceCore.QrText(doc) == EInvoiceCore.EmbeddedQr(doc); }
                catch (Exception) { qr = false; }
                check("QR code", qr);
                check("Previous invoice hash (PIH)", EInvoiceCore.Value(doc, "/*/cac:AdditionalDocumentReference[cbc:ID='PIH']/cac:Attachment/cbc:EmbeddedDocumentBinaryObject") == (previousInvoiceHash ?? "").Trim());
                lines.Insert(0, all ? "The e-invoice is valid." : "The e-invoice is not valid.");
                return Reply.Of(all, all ? "PASS" : "FAIL", string.Join(Environment.NewLine, lines));
            }
            catch (Exception e) { return Reply.Failed(e); }
        }
    }

    public class EInvoiceSigningLogic
    {
        public ResponseDTO SignDocument(string path, string certificateContent, string privateKey)
        {
            try
            {
                var key = EInvoiceCore.PrivateKey(privateKey);
                return Reply.Of(true, EInvoiceCore.SignInvoice(EInvoiceCore.Load(path), certificateContent, key), "");
            }
            catch (Exception e) { return Reply.Failed(e); }
        }
    }
}
