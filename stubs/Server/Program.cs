// Stands for the company's web services and the network between them and the app: one program on
// 127.0.0.1 that is an HTTP proxy (absolute-form http requests, https through CONNECT with a
// certificate for the requested host signed by its own CA) and serves every host's endpoints by path.
//
//   dotnet Server.dll [--port N] [--data DIR]
//
// Prints HTTP_PROXY=, HTTPS_PROXY=, NO_PROXY= (and their lower-case twins), SSL_CERT_FILE= lines and READY once it listens (the
// same lines go to DIR/proxy.env). DIR keeps the CA, the state and the outbox.
using System.Buffers;
using System.Globalization;
using System.IO.Pipelines;
using System.Net;
using System.Net.Security;
using System.Security.Authentication;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using Microsoft.AspNetCore.Connections;
using Microsoft.AspNetCore.Hosting.Server;
using Microsoft.AspNetCore.Hosting.Server.Features;
using Microsoft.AspNetCore.ResponseCompression;
using Microsoft.AspNetCore.Server.Kestrel.Core;

namespace Server
{
    public static class Program
    {
        public static async Task Main(string[] args)
        {
            var port = 0;
            var data = "server-data";
            for (var i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--data") data = args[i + 1];
                else throw new ArgumentException("unknown option " + args[i]);
            }
            data = Path.GetFullPath(data);
            CultureInfo.DefaultThreadCurrentCulture = CultureInfo.CurrentCulture = CultureInfo.InvariantCulture;
            Directory.CreateDirectory(data);

            var authority = CertificateAuthority.Load(data);
            var store = Store.Load(Path.Combine(AppContext.BaseDirectory, "seed.json"), data);

            var builder = WebApplication.CreateBuilder(new WebApplicationOptions { ContentRootPath = AppContext.BaseDirectory });
            builder.Logging.ClearProviders();
            builder.Logging.AddConsole(o => o.LogToStandardErrorThreshold = LogLevel.Trace);
            builder.Logging.SetMinimumLevel(LogLevel.Warning);
            builder.Services.AddResponseCompression(o => o.Providers.Add<GzipCompressionProvider>());
            builder.WebHost.ConfigureKestrel(k => k.Listen(IPAddress.Loopback, port, listen =>
            {
                listen.Protocols = HttpProtocols.Http1;
                listen.Use(next => context => Tunnel.Run(context, next, authority));
            }));

            var app = builder.Build();
            app.UseResponseCompression();
            Api.Map(app, store);
            await app.StartAsync();

            var address = app.Services.GetRequiredService<IServer>().Features.Get<IServerAddressesFeature>().Addresses.First();
            var proxy = "http://127.0.0.1:" + new Uri(address).Port;
            // curl reads only the lower-case http_proxy; .NET reads either.
            var env = $"HTTP_PROXY={proxy}\nHTTPS_PROXY={proxy}\nNO_PROXY=localhost,127.0.0.1\nhttp_proxy={proxy}\nhttps_proxy={proxy}\nno_proxy=localhost,127.0.0.1\n"
                      + $"SSL_CERT_FILE={authority.BundlePath}\n";
            File.WriteAllText(Path.Combine(data, "proxy.env"), env);
            Console.Write(env + "READY\n");
            Console.Out.Flush();
            await app.WaitForShutdownAsync();
        }
    }

    /// <summary>
    /// Connection middleware in front of Kestrel's HTTP/1.1: a connection that opens with CONNECT
    /// gets "200 Connection Established", then TLS with a certificate for the host asked for (SNI,
    /// else the CONNECT target), and the decrypted bytes go on to the same HTTP handling as plain
    /// absolute-form proxy requests.
    /// </summary>
    static class Tunnel
    {
        public static async Task Run(ConnectionContext context, ConnectionDelegate next, CertificateAuthority authority)
        {
            var input = context.Transport.Input;
            string host = null;
            while (true)
            {
                var read = await input.ReadAsync();
                var buffer = read.Buffer;
                if (buffer.Length < 8 && !read.IsCompleted)
                {
                    input.AdvanceTo(buffer.Start, buffer.End);
                    continue;
                }
                if (buffer.Length < 8 || Encoding.ASCII.GetString(buffer.Slice(0, 8).ToArray()) != "CONNECT ")
                {
                    input.AdvanceTo(buffer.Start);
                    break;
                }
                var head = Encoding.ASCII.GetString(buffer.Slice(0, Math.Min(buffer.Length, 8192)).ToArray());
                var end = head.IndexOf("\r\n\r\n", StringComparison.Ordinal);
                if (end < 0)
                {
                    if (read.IsCompleted || buffer.Length >= 8192)
                    {
                        return;
                    }
                    input.AdvanceTo(buffer.Start, buffer.End);
                    continue;
                }
                input.AdvanceTo(buffer.GetPosition(end + 4));
                var target = head.Substring(8, head.IndexOf(' ', 8) - 8);
                host = target.StartsWith('[') ? target.Substring(1, target.IndexOf(']') - 1) : target.Split(':')[0];
                break;
            }
            if (host == null)
            {
                await next(context);
                return;
            }

            await context.Transport.Output.WriteAsync(Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection Established\r\n\r\n"));
            var original = context.Transport;
            using var ssl = new SslStream(new PipeStream(original), false);
            try
            {
                await ssl.AuthenticateAsServerAsync((stream, hello, state, token) => ValueTask.FromResult(new SslServerAuthenticationOptions
                {
                    ServerCertificateContext = authority.For(string.IsNullOrEmpty(hello.ServerName) ? host : hello.ServerName),
                    ApplicationProtocols = new List<SslApplicationProtocol> { SslApplicationProtocol.Http11 }
                }), null, context.ConnectionClosed);
            }
            catch (Exception e) when (e is IOException || e is AuthenticationException || e is OperationCanceledException)
            {
                return;
            }
            context.Transport = new Duplex(PipeReader.Create(ssl), PipeWriter.Create(ssl));
            try
            {
                await next(context);
            }
            finally
            {
                context.Transport = original;
            }
        }

        sealed class Duplex : IDuplexPipe
        {
            public Duplex(PipeReader input, PipeWriter output)
            {
                Input = input;
                Output = output;
            }

            public PipeReader Input { get; }
            public PipeWriter Output { get; }
        }

        /// <summary>The raw connection as a stream, for SslStream.</summary>
        sealed class PipeStream : Stream
        {
            readonly Stream _input;
            readonly Stream _output;

            public PipeStream(IDuplexPipe pipe)
            {
                _input = pipe.Input.AsStream(true);
                _output = pipe.Output.AsStream(true);
            }

            public override bool CanRead => true;
            public override bool CanSeek => false;
            public override bool CanWrite => true;
            public override long Length => throw new NotSupportedException();
            public override long Position { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
            public override void Flush() => _output.Flush();
            public override Task FlushAsync(CancellationToken token) => _output.FlushAsync(token);
            public override int Read(byte[] buffer, int offset, int count) => _input.Read(buffer, offset, count);
            public override ValueTask<int> ReadAsync(Memory<byte> buffer, CancellationToken token = default) => _input.ReadAsync(buffer, token);
            public override Task<int> ReadAsync(byte[] buffer, int offset, int count, CancellationToken token) => _input.ReadAsync(buffer, offset, count, token);
            public override void Write(byte[] buffer, int offset, int count) => _output.Write(buffer, offset, count);
            public override ValueTask WriteAsync(ReadOnlyMemory<byte> buffer, CancellationToken token = default) => _output.WriteAsync(buffer, token);
            public override Task WriteAsync(byte[] buffer, int offset, int count, CancellationToken token) => _output.WriteAsync(buffer, offset, count, token);
            public override long Seek(long offset, SeekOrigin origin) => throw new NotSupportedException();
            public override void SetLength(long value) => throw new NotSupportedException();
        }
    }

    /// <summary>
    /// The proxy's own CA (DIR/ca.pem and DIR/ca.key, made once) and the certificates it signs for
    /// each host. DIR/ca-bundle.pem is the system's CA bundle plus this CA: the file a client process
    /// names in SSL_CERT_FILE to trust the proxy's certificates and still every other one.
    /// </summary>
    sealed class CertificateAuthority
    {
        readonly X509Certificate2 _ca;
        readonly Dictionary<string, SslStreamCertificateContext> _hosts = new Dictionary<string, SslStreamCertificateContext>();

        CertificateAuthority(X509Certificate2 ca, string bundlePath)
        {
            _ca = ca;
            BundlePath = bundlePath;
        }

        public string BundlePath { get; }

        public static CertificateAuthority Load(string dir)
        {
            var certPath = Path.Combine(dir, "ca.pem");
            var keyPath = Path.Combine(dir, "ca.key");
            if (!File.Exists(certPath) || !File.Exists(keyPath))
            {
                using var key = ECDsa.Create(ECCurve.NamedCurves.nistP256);
                var request = new CertificateRequest("CN=Web services stand-in CA, O=stubs/Server", key, HashAlgorithmName.SHA256);
                request.CertificateExtensions.Add(new X509BasicConstraintsExtension(true, false, 0, true));
                request.CertificateExtensions.Add(new X509KeyUsageExtension(X509KeyUsageFlags.KeyCertSign | X509KeyUsageFlags.CrlSign, true));
                request.CertificateExtensions.Add(new X509SubjectKeyIdentifierExtension(request.PublicKey, false));
                using var created = request.CreateSelfSigned(DateTimeOffset.UtcNow.AddDays(-1), DateTimeOffset.UtcNow.AddYears(10));
                File.WriteAllText(keyPath, key.ExportPkcs8PrivateKeyPem());
                File.WriteAllText(certPath, created.ExportCertificatePem() + "\n");
            }
            var ca = X509Certificate2.CreateFromPemFile(certPath, keyPath);
            const string system = "/etc/ssl/certs/ca-certificates.crt";
            var bundlePath = Path.Combine(dir, "ca-bundle.pem");
            File.WriteAllText(bundlePath, (File.Exists(system) ? File.ReadAllText(system) + "\n" : "") + File.ReadAllText(certPath));
            return new CertificateAuthority(ca, bundlePath);
        }

        public SslStreamCertificateContext For(string host)
        {
            host = host.ToLowerInvariant();
            lock (_hosts)
            {
                if (!_hosts.TryGetValue(host, out var context))
                {
                    context = SslStreamCertificateContext.Create(Issue(host), null, true);
                    _hosts[host] = context;
                }
                return context;
            }
        }

        X509Certificate2 Issue(string host)
        {
            using var key = ECDsa.Create(ECCurve.NamedCurves.nistP256);
            var request = new CertificateRequest("CN=" + host, key, HashAlgorithmName.SHA256);
            var names = new SubjectAlternativeNameBuilder();
            if (IPAddress.TryParse(host, out var ip)) names.AddIpAddress(ip); else names.AddDnsName(host);
            request.CertificateExtensions.Add(names.Build());
            request.CertificateExtensions.Add(new X509BasicConstraintsExtension(false, false, 0, false));
            request.CertificateExtensions.Add(new X509KeyUsageExtension(X509KeyUsageFlags.DigitalSignature, true));
            request.CertificateExtensions.Add(new X509EnhancedKeyUsageExtension(new OidCollection { new Oid("1.3.6.1.5.5.7.3.1") }, false));
            request.CertificateExtensions.Add(X509AuthorityKeyIdentifierExtension.CreateFromCertificate(_ca, true, false));
            var serial = RandomNumberGenerator.GetBytes(16);
            serial[0] &= 0x7f;
            var notAfter = DateTimeOffset.UtcNow.AddYears(1);
            using var issued = request.Create(_ca, DateTimeOffset.UtcNow.AddDays(-1), notAfter < _ca.NotAfter ? notAfter : _ca.NotAfter, serial);
            using var withKey = issued.CopyWithPrivateKey(key);
            return X509CertificateLoader.LoadPkcs12(withKey.Export(X509ContentType.Pkcs12), null);
        }
    }
}
