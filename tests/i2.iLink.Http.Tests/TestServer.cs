/*
 * Runs a loopback HTTP/1.1 server for tests. A background accept loop gives each connection its
 * own thread, which can wrap the socket in TLS, parses one request, records it in Requests, and
 * writes back whatever the handler returns before closing. Port 0 lets the OS choose a free port,
 * and Url reports it once the constructor has started the listener. The assembly attribute makes
 * tests run one at a time, and CreateCertificate builds a throwaway self-signed certificate for
 * the HTTPS mode.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace i2.iLink.Http.Tests
{
  internal class TestRequest
  {
    /// <summary>
    /// Body is the Content-Length bytes decoded as UTF-8, or an empty string when no length is
    /// sent.
    /// </summary>
    public string Method, Path, Body;
    public Dictionary<string, string> Headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
    public string Header(string name) { string value; return Headers.TryGetValue(name, out value) ? value : null; }
  }

  internal class TestReply
  {
    public int Status = 200;
    /// <summary>
    /// Headers is raw text inserted verbatim after the fixed headers, so each extra header must end
    /// with "\r\n", e.g. "Location: /x\r\n".
    /// </summary>
    public string Reason = "OK", Body = "", Headers = "";
  }

  /// <summary>A small HTTP/1.1 server on 127.0.0.1 (HTTPS when given a certificate); one request per connection.</summary>
  internal sealed class TestServer : IDisposable
  {
    private readonly TcpListener _Listener = new TcpListener(IPAddress.Loopback, 0);
    private readonly Func<TestRequest, TestReply> _Handler;
    private readonly X509Certificate2 _Certificate;
    /// <summary>
    /// Serving threads append under a lock on this list, so other threads reading it should take
    /// the same lock.
    /// </summary>
    public readonly List<TestRequest> Requests = new List<TestRequest>();

    public TestServer(Func<TestRequest, TestReply> handler, X509Certificate2 certificate = null)
    {
      _Handler = handler;
      _Certificate = certificate;
      // The listener starts before the accept thread, so Url sees a bound port as soon as the
      // constructor returns.
      _Listener.Start();
      new Thread(Accept) { IsBackground = true }.Start();
    }

    public string Url
    {
      get { return (_Certificate == null ? "http" : "https") + "://127.0.0.1:" + ((IPEndPoint)_Listener.LocalEndpoint).Port + "/"; }
    }

    private void Accept()
    {
      try
      {
        while (true)
        {
          // This blocks until a client connects; Dispose stops the listener, which makes this
          // throw and ends the loop through the catches below.
          TcpClient client = _Listener.AcceptTcpClient();
          new Thread(() => Serve(client)) { IsBackground = true }.Start();
        }
      }
      catch (SocketException) { }
      catch (ObjectDisposedException) { }
      catch (InvalidOperationException) { } // stopped before this thread first listened
    }

    private void Serve(TcpClient client)
    {
      try
      {
        using (client)
        {
          Stream stream = client.GetStream();
          if (_Certificate != null)
          {
            SslStream ssl = new SslStream(stream);
            ssl.AuthenticateAsServer(_Certificate);
            stream = ssl;
          }
          TestRequest request = new TestRequest();
          // The request line is split on spaces, e.g. "GET /a HTTP/1.1" gives Method "GET" and
          // Path "/a".
          string[] first = ReadLine(stream).Split(' ');
          request.Method = first[0];
          request.Path = first[1];
          // Headers end at the first empty line, since ReadLine has already stripped the CR.
          for (string line = ReadLine(stream); line.Length > 0; line = ReadLine(stream))
          {
            int colon = line.IndexOf(':');
            // The value is everything after the first colon, trimmed; a repeated header keeps only
            // its last value.
            request.Headers[line.Substring(0, colon)] = line.Substring(colon + 1).Trim();
          }
          // Any Expect header gets an interim 100 reply, so a client waiting for it goes on to
          // send the body.
          if (request.Header("Expect") != null)
          {
            Write(stream, "HTTP/1.1 100 Continue\r\n\r\n");
          }
          byte[] body = new byte[int.Parse(request.Header("Content-Length") ?? "0")];
          // Read may return fewer bytes than asked for, so this loops until the buffer is full.
          for (int read = 0; read < body.Length; )
          {
            read += stream.Read(body, read, body.Length - read);
          }
          request.Body = Encoding.UTF8.GetString(body);
          // The request is recorded before the handler runs, so it stays visible even if the
          // handler throws.
          lock (Requests) { Requests.Add(request); }
          TestReply reply = _Handler(request);
          byte[] content = Encoding.UTF8.GetBytes(reply.Body);
          Write(stream, "HTTP/1.1 " + reply.Status + " " + reply.Reason + "\r\nContent-Type: text/plain; charset=utf-8\r\nContent-Length: "
            + content.Length + "\r\nConnection: close\r\n" + reply.Headers + "\r\n");
          // A HEAD reply keeps the Content-Length of the body but leaves out its bytes.
          if (request.Method != "HEAD")
          {
            stream.Write(content, 0, content.Length);
          }
          stream.Flush();
        }
      }
      catch (Exception) { } // the client went away (cancel, timeout, rejected certificate)
    }

    private static string ReadLine(Stream stream)
    {
      StringBuilder line = new StringBuilder();
      // Reading one byte at a time consumes nothing past the line ending, and each byte becomes
      // one char in the range U+0000 to U+00FF.
      for (int b = stream.ReadByte(); b != '\n'; b = stream.ReadByte())
      {
        if (b < 0) throw new EndOfStreamException();
        if (b != '\r') line.Append((char)b);
      }
      return line.ToString();
    }

    private static void Write(Stream stream, string text)
    {
      byte[] bytes = Encoding.ASCII.GetBytes(text);
      stream.Write(bytes, 0, bytes.Length);
    }

    public void Dispose()
    {
      // Only the listener is stopped; connections already being served run to completion.
      _Listener.Stop();
    }

    /// <summary>A self-signed certificate with its private key, made with Mono's certificate builder.</summary>
    public static X509Certificate2 CreateCertificate(string subject, string issuer)
    {
      X509Certificate2 certificate;
      do
      {
        // Each attempt makes a fresh 2048-bit key, so a retry does not meet the same failure
        // again.
        RSA key = new RSACryptoServiceProvider(2048);
        Mono.Security.X509.X509CertificateBuilder builder = new Mono.Security.X509.X509CertificateBuilder(3);
        builder.SerialNumber = new byte[] { 1, 2, 3, 4 };
        builder.SubjectName = "CN=" + subject;
        builder.IssuerName = "CN=" + issuer;
        builder.NotBefore = DateTime.Now.AddDays(-1);
        builder.NotAfter = DateTime.Now.AddDays(1);
        builder.SubjectPublicKey = key;
        Mono.Security.X509.PKCS12 pkcs12 = new Mono.Security.X509.PKCS12();
        pkcs12.Password = "test";
        pkcs12.AddCertificate(new Mono.Security.X509.X509Certificate(builder.Sign(key)));
        pkcs12.AddPkcs8ShroudedKeyBag(key);
        // The certificate is reloaded from the PKCS#12 bytes with their password, and
        // HasPrivateKey then shows whether the key survived.
        certificate = new X509Certificate2(pkcs12.GetBytes(), "test");
      }
      // Mono drops the private key of about one such PKCS#12 in 130 (a key number with a leading
      // zero byte); a server given that certificate fails its TLS handshake, so a new key is made.
      while (!certificate.HasPrivateKey);
      return certificate;
    }
  }
}
