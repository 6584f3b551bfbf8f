/*
 * Sends form-encoded POST requests with HttpWebRequest and turns the reply into an HttpResult.
 * DoPost builds the request through GetWebRequest, which applies the TimeOut property, keep-alive
 * and a "user" cookie taken from AppDomain data. It then encodes the parameters with BuildQuery,
 * writes them as UTF-8 and reads the reply through GetResponseAsString. Failures that surface as
 * WebException are returned as an HttpResult rather than thrown.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Web;
using TalvaRa.Extend;
using TalvaRa.Utility;

namespace TalvaRa.Http
{
  public class WebUtils
  {
    /// <summary>
    /// 设置超时时间-毫秒
    /// </summary>
    public int TimeOut { get; set; } = 15000;

    /// <summary>
    /// 请求头集合
    /// </summary>
    public Dictionary<string, string> Headers { get; private set; }

    /// <summary>
    /// 发起POST请求
    /// </summary>
    /// <param name="url"></param>
    /// <param name="parameters"></param>
    /// <returns></returns>
    public HttpResult DoPost(string url, IDictionary<string, string> parameters)
    {
      HttpWebRequest httpWebRequest = null;

      if (httpWebRequest == null)
      {
        // GetWebRequest sets method, timeout and cookie; ContentType, body and user agent are
        // added afterwards here.
        httpWebRequest = GetWebRequest(url, "POST");
      }

      // 设置ContentType
      httpWebRequest.ContentType = "application/x-www-form-urlencoded;charset=utf-8";

      //拼接消息正文
      string postBody = string.Empty;
      if (parameters != null)
      {
        // The true flag URL-encodes each value; with null parameters the body stays empty and an
        // empty request body is still written.
        postBody = BuildQuery(parameters, true);
      }

      #region http头设置
      // 保持请求
      httpWebRequest.KeepAlive = true;

      // 用户代理
      httpWebRequest.UserAgent =
          "Firefox 64.0 Mozilla/5.0 (Windows NT 10.0; Win64; x64; rv:64.0) Gecko/20100101 Firefox/64.0";
      #endregion http头设置

      // Body bytes are UTF-8, matching the charset declared in ContentType.
      byte[] byteArray = Encoding.UTF8.GetBytes(postBody);
      Stream newStream = null;
      try
      {
        newStream = httpWebRequest.GetRequestStream();
        newStream.Write(byteArray, 0, byteArray.Length);
        //发送请求并获取相应回应数据
        HttpWebResponse response = (HttpWebResponse)httpWebRequest.GetResponse();
        // 直到request.GetResponse()程序才开始向目标网页发送Post请求
        var cookies = response.Cookies;
        Encoding encoding;
        try
        {
          // The decoding charset comes from the response, with UTF-8 used when it reports none; an
          // unknown name makes GetEncoding throw, so the response is closed before rethrowing.
          encoding = Encoding.GetEncoding(response.CharacterSet ?? "utf-8");
        }
        catch
        {
          response.Close();
          throw;
        }
        // StatusText is left null on success, and GetResponseAsString closes the response after
        // reading it.
        return new HttpResult
        {
          StatusCode = ((int)response.StatusCode).ToString(),
          HttpBody = GetResponseAsString(response, encoding)
        };
      }
      catch (WebException ex)
      {
        string body = string.Empty;

        // Protocol errors such as 404 or 500 carry a response whose body can still be read;
        // timeouts and connection failures have none, so the body stays empty.
        if (ex.Response != null)
        {
          try
          {
            using (var sr = new StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8))
            {
              body = sr.ReadToEnd();
            }
          }
          finally
          {
            ex.Response.Close();
          }
        }

        // Here StatusCode holds the WebExceptionStatus name, e.g. "ProtocolError" or "Timeout",
        // not the numeric HTTP code used on success.
        return new HttpResult
        {
          StatusCode = ex.Status.ToString(),
          StatusText = ex.Message,
          HttpBody = body
        };
      }
      finally
      {
        // The request stream is closed on every path, including after a WebException.
        if (newStream != null)
        {
          newStream.Close();
        }
      }
    }

    /// <summary>
    /// 获取请求对象
    /// </summary>
    /// <param name="url"></param>
    /// <param name="method"></param>
    /// <returns></returns>
    public HttpWebRequest GetWebRequest(string url, string method)
    {
      HttpWebRequest val = null;

      //如果是发送HTTPS请求
      // 检测是否是HTTPS请求
      if (url.Substring(0, 5).ToUpper() == "HTTPS")
      {
        // This assigns the process-wide callback, so it affects every later HTTPS connection in
        // the application, accepting a certificate only when no SSL policy errors were found.
        ServicePointManager.ServerCertificateValidationCallback = new RemoteCertificateValidationCallback((sender, certificate, chain, errors) => { return errors == SslPolicyErrors.None; });
        val = (HttpWebRequest)WebRequest.CreateDefault(new Uri(url));
      }
      else
      {
        val = (HttpWebRequest)WebRequest.Create(url);
      }

      // Turning off Expect: 100-continue sends the POST body at once instead of waiting for an
      // interim reply.
      val.ServicePoint.Expect100Continue = false;

      //POST GET
      val.Method = method;

      //保持连接
      val.KeepAlive = true;

      //设置超时
      val.Timeout = TimeOut;

      //Cookie
      if (val.CookieContainer == null)
      {
        val.CookieContainer = new CookieContainer();
      }

      //取用户名，作为Cookie的key
      var user = AppDomain.CurrentDomain.GetData("CookieUser") as string;
      //项目名，作为Cookie的域
      var domain = AppDomain.CurrentDomain.GetData("Domain") as string;
      // The cookie value comes from the "CookieUser" AppDomain data, empty when unset, and its
      // domain from "Domain", falling back to app.example.
      val.CookieContainer.Add(new Cookie("user", user ?? "", "/", domain ?? "app.example"));

      return val;
    }

    /// <summary>
    /// 获取域
    /// </summary>
    /// <param name="url"></param>
    /// <returns></returns>
    private string GetDomain(string url)
    {
      if (url == null)
      {
        throw new ArgumentNullException("url Is Null!");
      }

      int pos = url.IndexOf("//");
      int pos1 = url.IndexOf("/", pos + 1);
      return url.Substring(pos + 2, (pos1 - (pos + 2)));
    }

    /// <summary>
    /// 获取响应字符串
    /// </summary>
    /// <param name="rsp"></param>
    /// <param name="encoding"></param>
    /// <returns></returns>
    public string GetResponseAsString(HttpWebResponse rsp, Encoding encoding)
    {
      Stream stream = null;
      StreamReader reader = null;

      try
      {
        // 以字符流的方式读取HTTP响应
        stream = rsp.GetResponseStream();
        // 注：ResponseStream是数据流，只能读取一次
        reader = new StreamReader(stream, encoding);
        // The response stream can be read only once, so the returned text is the only copy of the
        // body.
        return reader.ReadToEnd();
      }
      finally
      {
        // 释放资源
        if (reader != null)
        {
          reader.Close();
        }

        if (stream != null)
        {
          stream.Close();
        }

        // Closing rsp here means the caller must not read the response again.
        if (rsp != null)
        {
          rsp.Close();
        }
      }
    }

    /// <summary>
    /// 把请求参数转成字符串
    /// </summary>
    /// <param name="parameters"></param>
    /// <param name="UrlEncode">是否对值进行Utf-8编码</param>
    /// <returns></returns>
    public static string BuildQuery(IDictionary<string, string> parameters, bool UrlEncode)
    {
      // 1.0 请求串拼接
      StringBuilder query = new StringBuilder();
      bool hasParam = false;
      var enumerator = parameters.GetEnumerator();
      string name = string.Empty;
      string value = string.Empty;
      while (enumerator.MoveNext())
      {
        name = enumerator.Current.Key;
        value = enumerator.Current.Value;

        // Example: {a:"1", b:"x y"} with encoding yields "a=1&b=x+y", since HttpUtility.UrlEncode
        // turns a space into '+'.
        if (!string.IsNullOrEmpty(name) && !string.IsNullOrEmpty(value))
        {
          if (hasParam)
          {
            query.Append("&");
          }
          query.Append(name);
          query.Append("=");

          // 对value进行utf-8编码
          if (UrlEncode)
          {
            query.Append(System.Web.HttpUtility.UrlEncode(value, Encoding.UTF8));
          }
          else
          {
            query.Append(value);
          }
          // hasParam makes '&' go only between entries, never before the first.
          hasParam = true;
        }
        else
        {
          if (hasParam)
          {
            query.Append("&");
          }
          query.Append(value);
        }
      }

      return query.ToString();
    }
  }  // end class
}  // end namespace
