using System;
using System.IO;
using System.Windows.Forms;
using App_WhatsApp;

// Example host for 001 App_WhatsApp against the messaging-gateway stand-in (stubs/Gateways): links
// the account C01 / demo of the stand-in's accounts.json, sends a text and a file, prints the account
// state and sends an SMS. What was sent lands in the stand-in's outbox folder.
static class Program
{
    const string Api = "https://api.gateway.example/api";
    const string Token = "tok-demo-2026";

    [STAThread]
    static void Main()
    {
        Application.Run(new FrmWhatsApp_Settings(Api, "C01", "demo", Token, "555000111", "+966"));

        Console.WriteLine("text: " + new Send_Whatsapp(Api + "/send", "555000111", "5551234", "Hello from the example", "demo", Token, "+966")._Send());
        string file = Path.Combine(Path.GetTempPath(), "example.pdf");
        File.WriteAllText(file, "%PDF-1.4 example");
        Console.WriteLine("file: " + new Send_Whatsapp(Api + "/send", "555000111", "5551234", "Invoice attached", "demo", Token, "+966", file)._Send());

        new accountState("966555000111", Token)._accountState(out bool found, out bool linked, out int days);
        Console.WriteLine("account state: found=" + found + " linked=" + linked + " days=" + days);
        Console.WriteLine("sms: " + new Send_SMS("demo", Token, "Hello by SMS", "966500000002")._Send_SMS());
    }
}
