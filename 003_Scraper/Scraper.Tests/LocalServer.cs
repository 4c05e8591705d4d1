using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;

/// <summary>An HTTP server on 127.0.0.1 that gives one answer to each request and keeps the last one.</summary>
sealed class LocalServer : IDisposable
{
    private readonly HttpListener listener = new HttpListener();

    public LocalServer(string answer)
    {
        var probe = new TcpListener(IPAddress.Loopback, 0);
        probe.Start();
        Address = "http://127.0.0.1:" + ((IPEndPoint)probe.LocalEndpoint).Port + "/";
        probe.Stop();
        listener.Prefixes.Add(Address);
        listener.Start();
        Answer = answer;
        listener.BeginGetContext(Reply, null);
    }

    public string Address { get; }
    public string Answer { get; set; }
    public string LastPath { get; private set; }
    public string LastBody { get; private set; }

    private void Reply(IAsyncResult result)
    {
        HttpListenerContext context;
        try { context = listener.EndGetContext(result); }
        catch (Exception) { return; }
        listener.BeginGetContext(Reply, null);
        LastPath = context.Request.Url.PathAndQuery;
        LastBody = new StreamReader(context.Request.InputStream).ReadToEnd();
        var bytes = Encoding.UTF8.GetBytes(Answer);
        context.Response.OutputStream.Write(bytes, 0, bytes.Length);
        context.Response.Close();
    }

    public void Dispose()
    {
        listener.Close();
    }
}
