using System.Collections.Concurrent;
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace AlnoTro.Tests;

/// <summary>A small HTTP server on this machine that answers as the test sets it up and keeps what it was sent.</summary>
public sealed class FakeServer : IDisposable
{
    private readonly HttpListener listener = new();
    private readonly ConcurrentQueue<(string Method, string Path, string Query, string Body, WebHeaderCollection Headers)> requests = new();

    public FakeServer()
    {
        var probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        int port = ((IPEndPoint)probe.LocalEndpoint).Port;
        probe.Stop();
        Url = $"http://localhost:{port}/";
        listener.Prefixes.Add(Url);
        listener.Start();
        _ = Loop();
    }

    public string Url { get; }

    /// <summary>Answers a request (method, path, query, body) with a status and a body.</summary>
    public Func<string, string, string, string, (int Status, string Body)> Handler { get; set; } = (m, p, q, b) => (404, "");

    public List<(string Method, string Path, string Query, string Body, WebHeaderCollection Headers)> Requests => requests.ToList();

    private async Task Loop()
    {
        while (listener.IsListening)
        {
            HttpListenerContext context;
            try { context = await listener.GetContextAsync(); }
            catch { return; }
            using var reader = new StreamReader(context.Request.InputStream);
            var body = await reader.ReadToEndAsync();
            var path = context.Request.Url!.AbsolutePath;
            var query = Uri.UnescapeDataString(context.Request.Url.Query);
            requests.Enqueue((context.Request.HttpMethod, path, query, body, (WebHeaderCollection)context.Request.Headers));
            var (status, answer) = Handler(context.Request.HttpMethod, path, query, body);
            context.Response.StatusCode = status;
            var bytes = Encoding.UTF8.GetBytes(answer ?? "");
            context.Response.ContentType = "application/json";
            await context.Response.OutputStream.WriteAsync(bytes);
            context.Response.Close();
        }
    }

    public void Dispose() => listener.Close();
}
