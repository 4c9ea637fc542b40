/*
 * Tests point a client at a local loopback port and use this listener to see what it sent and to
 * choose what it gets back. The single instance starts listening when created, and a background
 * thread takes one connection at a time. For each one it reads the request line, the headers and a
 * body of Content-Length size, adds "line\nbody" to Requisicoes under a lock, and replies with
 * Resposta. Tests set Resposta before the call and read Ultima after it. Contexto does not touch
 * the socket; it builds an in-memory HttpContext.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Web;

namespace TestProject
{
    /// <summary>
    /// Servidor HTTP mínimo em 127.0.0.1, na porta do proxy do App.config (que aponta também o gateway
    /// para ele): guarda cada requisição (linha e corpo) e responde o texto que o teste define.
    /// </summary>
    internal sealed class ServidorTeste
    {
        public static readonly ServidorTeste Instancia = new ServidorTeste();
        /// <summary>
        /// The listener ignores the path, so any path on this port reaches Atender and is only
        /// recorded in the request line.
        /// </summary>
        public static readonly string Url = "http://127.0.0.1:" + Porta + "/comercio.comp";

        /// <summary>
        /// The background thread reads this without a lock when a request arrives, so set it before
        /// the call that sends the request.
        /// </summary>
        public string Resposta = "";
        public readonly List<string> Requisicoes = new List<string>();
        private readonly TcpListener ouvinte = new TcpListener(IPAddress.Loopback, Porta);

        private static int Porta
        {
            get { return WebRequest.DefaultWebProxy.GetProxy(new Uri("http://ecommerce.redecard.com.br/")).Port; }
        }

        private ServidorTeste()
        {
            ouvinte.Start();
            new Thread(Atender) { IsBackground = true }.Start();
        }

        public string Ultima
        {
            // Locked because Atender adds from another thread; with no request recorded yet, index
            // Count - 1 is -1 and this throws.
            get { lock (Requisicoes) return Requisicoes[Requisicoes.Count - 1]; }
        }

        private void Atender()
        {
            while (true)
            {
                // The reply sends Connection: close and the client is disposed, so each request
                // needs its own connection.
                using (TcpClient cliente = ouvinte.AcceptTcpClient())
                {
                    NetworkStream stream = cliente.GetStream();
                    StreamReader leitor = new StreamReader(stream, Encoding.ASCII);
                    string linha = leitor.ReadLine(), cabecalho;
                    int tamanho = 0;
                    // Headers end at the blank line (empty string) or at end of stream (null).
                    while (!string.IsNullOrEmpty(cabecalho = leitor.ReadLine()))
                    {
                        if (cabecalho.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase))
                            tamanho = int.Parse(cabecalho.Substring(15).Trim());
                        if (cabecalho.StartsWith("Expect:", StringComparison.OrdinalIgnoreCase))
                            Escrever(stream, "HTTP/1.1 100 Continue\r\n\r\n");
                    }
                    // Through the ASCII reader each byte becomes one char, so Content-Length bytes
                    // give the same number of chars.
                    char[] corpo = new char[tamanho];
                    for (int lidos = 0; lidos < tamanho; )
                        lidos += leitor.Read(corpo, lidos, tamanho - lidos);
                    lock (Requisicoes) Requisicoes.Add(linha + "\n" + new string(corpo));
                    // Content-Length counts UTF-8 bytes to match Escrever; for example, "ã" counts
                    // as 2.
                    Escrever(stream, "HTTP/1.1 200 OK\r\nContent-Type: text/html\r\nContent-Length: " + Encoding.UTF8.GetByteCount(Resposta) + "\r\nConnection: close\r\n\r\n" + Resposta);
                }
            }
        }

        private static void Escrever(Stream stream, string texto)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(texto);
            stream.Write(bytes, 0, bytes.Length);
        }

        /// <summary>
        /// Um HttpContext com a query informada, cuja resposta é escrita em saida.
        /// </summary>
        public static HttpContext Contexto(string query, StringWriter saida)
        {
            // The request URL is fixed and only the query varies; what the handler writes to the
            // response ends up in saida.
            return new HttpContext(new HttpRequest("", "http://localhost/retorno.aspx", query), new HttpResponse(saida));
        }
    }
}
