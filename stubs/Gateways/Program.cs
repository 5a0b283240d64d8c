// Stand-in for the remote gateways the program and its libraries call: the tax authority's
// e-invoicing gateway (EInvoicing.cs) and the WhatsApp and SMS messaging gateways (Messaging.cs).
// One HTTPS server on 127.0.0.1:443 with the certificate that setup.sh makes; setup.sh also maps the
// gateways' host names to this machine. Start it from its output folder (settings files, outbox).
using System.Net;
using System.Security.Cryptography.X509Certificates;

const string Pki = "/var/lib/gateways-standin";
var builder = WebApplication.CreateSlimBuilder(args);
var server = X509Certificate2.CreateFromPemFile(Pki + "/server.crt", Pki + "/server.key");
builder.WebHost.ConfigureKestrel(k => k.Listen(IPAddress.Loopback, 443, l => l.UseHttps(server)));
var app = builder.Build();
Gateways.EInvoicing.Map(app, X509Certificate2.CreateFromPemFile(Pki + "/einvoicing-ca.crt", Pki + "/einvoicing-ca.key"));
Gateways.Messaging.Map(app);
app.Run();
