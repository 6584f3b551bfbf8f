using System;
using System.IO;
using System.Linq;
using System.Xml;

namespace TalvaRa.Utility
{
  public class IoOper
  {
    /// <summary>
    /// 写文本-可换行
    /// </summary>
    /// <param name="path">文件路径</param>
    /// <param name="text">文本</param>
    /// <param name="wrap">是否换行</param>
    /// <param name="newFile">是否是新文件</param>
    /// <returns></returns>
    public static bool FileWrite(string path, string text, bool wrap, bool newFile)
    {
      if (wrap)
      {
        // Wrapped text starts on a new line with a timestamp and tab, e.g. "\r\n2024-01-05
        // 09:30:00\tmsg".
        return FileWrite(path, "\r\n" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\t" + text, newFile);
      }

      return FileWrite(path, text, newFile);
    }

    /// <summary>
    /// 写文本
    /// </summary>
    /// <param name="path">文件路径</param>
    /// <param name="text">文本</param>
    /// <param name="overWrite">是否新文件</param>
    /// <returns></returns>
    public static bool FileWrite(string path, string text, bool overWrite)
    {
      try
      {
        // Folder part is everything up to and including the last backslash;
        // "C:\\logs\\a.txt" gives "C:\\logs\\". A bare name gives "", so no folder is created.
        string folderPath = path.Substring(0, path.LastIndexOf('\\') + 1);

        if (folderPath.Length > 0 && !Directory.Exists(folderPath))
        {
          Directory.CreateDirectory(folderPath);
        }

        FileStream fs = null;

        if (overWrite)
        {
          // Create truncates an existing file; Append creates the file if it is missing and writes
          // at its end.
          fs = new FileStream(path, FileMode.Create);
        }
        else
        {
          fs = new FileStream(path, FileMode.Append);
        }

        using (fs)
        {
          // Text is written as UTF-8 with no byte-order mark, since only GetBytes output is written.
          var strByte = System.Text.Encoding.UTF8.GetBytes(text);
          fs.Write(strByte, 0, strByte.Length);
          fs.Flush();
        }
        return true;
      }
      catch (Exception)
      {
        // Any failure, including a null path or a denied folder, is reported as false rather than
        // thrown.
        return false;
      }
    }

    /// <summary>
    /// 判断xml节点是否存在
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <param name="xmlNode">节点</param>
    /// <param name="nodeIndex">节点索引</param>
    /// <returns></returns>
    public static bool ExistsNode(String xmlPath, String xmlNode, int nodeIndex)
    {
      var xmlDoc = LoadXML(xmlPath);
      // An index below 1 checks only the first match; index 1 or more looks up that zero-based
      // match.
      if (nodeIndex < 1)
      {
        if (xmlDoc.SelectSingleNode(xmlNode) != null)
        {
          return true;
        }

        return false;
      }

      if (xmlDoc.SelectNodes(xmlNode) != null)
      {
        if (xmlDoc.SelectNodes(xmlNode)[nodeIndex] != null)
        {
          return true;
        }

        return false;
      }

      return false;
    }

    /// <summary>
    /// 判断xml节点是否存在
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <param name="xmlNode">节点</param>
    /// <returns></returns>
    public static bool ExistsNode(String xmlPath, String xmlNode)
    {
      return ExistsNode(xmlPath, xmlNode, 0);
    }

    /// <summary>
    /// 加载XML
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <returns></returns>
    private static XmlDocument LoadXML(String xmlPath)
    {
      if (xmlPath == null)
      {
        throw new ArgumentNullException("xmlPath Is NULL!");
      }

      XmlDocument xmlDoc = new XmlDocument();
      // With no resolver, external DTDs and entities in the file are not fetched.
      xmlDoc.XmlResolver = null;
      xmlDoc.Load(xmlPath);
      return xmlDoc;
    }

    /// <summary>
    /// 读取xml的值
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <param name="xmlNode">节点</param>
    /// <param name="nodeIndex">节点索引</param>
    /// <returns></returns>
    public static String ReadXML(String xmlPath, String xmlNode, int nodeIndex)
    {
      if (xmlNode == null)
      {
        throw new ArgumentNullException("xmlNode Is NULL!");
      }

      var xmlDoc = LoadXML(xmlPath);
      // An index past the matches gives null and so an empty string; a negative index is treated
      // the same way by XmlNodeList.
      var node = xmlDoc.SelectNodes(xmlNode)[nodeIndex];
      if (node == null)
      {
        return string.Empty;
      }

      return node.InnerText;
    }

    /// <summary>
    /// 读取xml的值
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <param name="xmlNode">节点</param>
    /// <returns></returns>
    public static String ReadXML(String xmlPath, String xmlNode)
    {
      return ReadXML(xmlPath, xmlNode, 0);
    }

    /// <summary>
    /// 修改xml
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <param name="xmlNode">节点</param>
    /// <param name="nodeValue">修改的节点值</param>
    /// <param name="nodeIndex">节点索引</param>
    /// <returns></returns>
    public static void ModifyXML(String xmlPath, String xmlNode, String nodeValue, int nodeIndex)
    {
      if (xmlNode == null)
      {
        throw new ArgumentNullException("xmlNode Is NULL!");
      }

      var xmlDoc = LoadXML(xmlPath);
      var node = xmlDoc.SelectNodes(xmlNode)[nodeIndex];
      // If the path or index matches nothing, node is null and this throws before the file is
      // saved.
      var oldValue = node.InnerText;
      node.InnerText = nodeValue;
      xmlDoc.Save(xmlPath);
    }

    /// <summary>
    /// 修改xml
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <param name="xmlNode">节点</param>
    /// <param name="nodeValue">修改的节点值</param>
    /// <returns></returns>
    public static void ModifyXML(String xmlPath, String xmlNode, String nodeValue)
    {
      ModifyXML(xmlPath, xmlNode, nodeValue, 0);
    }

    /// <summary>
    /// 创建xml子节点
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <param name="xmlNode">节点</param>
    /// <param name="newNodeName">新节点名</param>
    /// <param name="nodeValue">修改的节点值</param>
    /// <param name="nodeIndex">索引</param>
    /// <returns></returns>
    public static bool CreateNodeXML(String xmlPath, String xmlNode, String newNodeName, String nodeValue, int nodeIndex)
    {
      if (xmlNode == null)
      {
        throw new ArgumentNullException("xmlNode Is NULL!");
      }

      var xmlDoc = LoadXML(xmlPath);
      var node = xmlDoc.SelectNodes(xmlNode)?[nodeIndex];
      if (node == null)
      {
        return false;
      }

      // The new element has no namespace and is appended after any existing children, so repeated
      // calls add duplicates.
      var nNode = xmlDoc.CreateNode("element", newNodeName, "");
      nNode.InnerText = nodeValue;
      node.AppendChild(nNode);
      // The whole document is rewritten to the same path on success only.
      xmlDoc.Save(xmlPath);
      return true;
    }

    /// <summary>
    /// 创建xml子节点
    /// </summary>
    /// <param name="xmlPath">xml路径</param>
    /// <param name="xmlNode">节点</param>
    /// <param name="newNodeName">新节点名</param>
    /// <param name="nodeValue">修改的节点值</param>
    public static void CreateNodeXML(String xmlPath, String xmlNode, String newNodeName, String nodeValue)
    {
      CreateNodeXML(xmlPath, xmlNode, newNodeName, nodeValue, 0);
    }

    /// <summary>
    /// 读取文本文件
    /// </summary>
    /// <param name="path"></param>
    /// <returns></returns>
    public static string ReadFileToText(string path)
    {
      // A missing file reads as "" and cannot be told apart from an empty one.
      if (!File.Exists(path))
      {
        return string.Empty;
      }

      return File.ReadAllText(path);
    }

    /// <summary>
    /// 读取二进制
    /// </summary>
    /// <param name="path"></param>
    /// <returns></returns>
    public static byte[] ReadFileToByte(string path)
    {
      if (!File.Exists(path))
      {
        // A missing file reads as a zero-length array, never null.
        return new byte[] { };
      }

      return File.ReadAllBytes(path);
    }
  }
}
