// Stand-in for the maker's central licensing server (COL), which can't be had: a small SOAP server
// on this machine for the WFRWebService contract (RPC style, namespace http://web.wfr). It says it
// is there (test, callRuleWithoutParams: "1") and refuses every rule (callRule) with an
// access-denied answer. It reads no more of a request than the operation's name.
// Use: mono Col.exe [address], by default the one in SollaVex's settings.
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Xml;

public static class Col
{
    public const string EnderecoPadrao = "http://localhost:8734/col/WFRWebService";
    public const string RespostaRegra = "ERROR: Acesso negado. Usuário ou senha inválidos.";

    static void Main(string[] args)
    {
        HttpListener oServidor = Abrir(args.Length > 0 ? args[0] : EnderecoPadrao);
        Console.WriteLine("COL stand-in listening at " + string.Join(" ", oServidor.Prefixes));
        while (true)
        {
            Responder(oServidor.GetContext());
        }
    }

    public static HttpListener Abrir(string v_sEndereco)
    {
        HttpListener oServidor = new HttpListener();
        oServidor.Prefixes.Add(new Uri(v_sEndereco).GetLeftPart(UriPartial.Authority) + "/");
        oServidor.Start();
        return oServidor;
    }

    public static void Responder(HttpListenerContext v_oContexto)
    {
        string sOperacao;
        using (XmlReader oLeitor = XmlReader.Create(v_oContexto.Request.InputStream, new XmlReaderSettings { CheckCharacters = false }))
        {
            oLeitor.ReadToFollowing("Body", "http://schemas.xmlsoap.org/soap/envelope/");
            oLeitor.Read();
            oLeitor.MoveToContent();
            sOperacao = oLeitor.LocalName;
        }

        string sResposta = sOperacao == "callRule" ? RespostaRegra : "1";
        StringBuilder sbCorpo = new StringBuilder();
        using (XmlWriter oEscritor = XmlWriter.Create(sbCorpo))
        {
            oEscritor.WriteStartElement("s", "Envelope", "http://schemas.xmlsoap.org/soap/envelope/");
            oEscritor.WriteStartElement("s", "Body", "http://schemas.xmlsoap.org/soap/envelope/");
            oEscritor.WriteStartElement(sOperacao + "Response", "http://web.wfr");
            oEscritor.WriteElementString(sOperacao + "Return", "http://web.wfr", sResposta);
            oEscritor.WriteEndDocument();
        }

        byte[] abCorpo = new UTF8Encoding(false).GetBytes(sbCorpo.ToString().Replace("encoding=\"utf-16\"", "encoding=\"utf-8\""));
        v_oContexto.Response.ContentType = "text/xml; charset=utf-8";
        v_oContexto.Response.ContentLength64 = abCorpo.Length;
        v_oContexto.Response.OutputStream.Write(abCorpo, 0, abCorpo.Length);
        v_oContexto.Response.Close();
    }
}
