/*
 * Prints a LocalReport by rendering each page to an EMF file in a print folder beside the
 * application, then feeding those streams page by page to a PrintDocument. Run is the entry point.
 * Export fills m_streams and m_StreamsFile, the page index is reset, and Print consumes the
 * streams and then closes and deletes them. All of this state lives in instance fields between
 * these calls.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using Microsoft.Reporting.WinForms;


public class PrintHelp
{
    private int m_currentPageIndex = 0;
    private IList<Stream> m_streams;
    private List<string> m_StreamsFile;
    private PaperSize pageSize = null;

    /// <summary>
    /// 清除无用的文件
    /// </summary>
    private void ClearStreams()
    {
        foreach (Stream stream in m_streams)
        {
            stream.Close();
            stream.Dispose();
        }

        // Deletion errors, such as a file still in use, are swallowed so cleanup goes on with the
        // remaining files.
        foreach (string file in m_StreamsFile)
        {
            try
            {
                if (File.Exists(file))
                    File.Delete(file);
            }
            catch (Exception ex)
            { }
        }
    }

    /// <summary>
    /// 导出并打印
    /// </summary>
    /// <param name="orep">控件的报表</param>
    /// <param name="printerName">打印机名称</param>
    /// <param name="sDocumentName">文档名称</param>
    public bool Run(ref LocalReport orep, string printerName, string sDocumentName)
    {
        //获取报表页面的大小
        pageSize = orep.GetDefaultPageSettings().PaperSize;
        //转毫米
        double lWidth = PrinterUnitConvert.Convert(pageSize.Width, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter) / 10;
        // PaperSize is in hundredths of an inch. Converting to tenths of a millimetre and dividing
        // by 10 gives millimetres, so 827 becomes about 210.
        double lHeight = PrinterUnitConvert.Convert(pageSize.Height, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter) / 10;

        Export(orep, lWidth, lHeight);
        // The index is reset before printing so PrintPage starts at the first rendered page.
        m_currentPageIndex = 0;

        return Print(printerName, sDocumentName, pageSize.Width, pageSize.Height);
    }

    private void Export(LocalReport report, double lWidth, double lHeight)
    {
        // Margins are zero and the page size matches the report's paper in millimetres, so each
        // EMF covers the full page.
        string deviceInfo = string.Format("<DeviceInfo><OutputFormat>EMF</OutputFormat>" +
            "  <PageWidth>{0}mm</PageWidth>" +
            "  <PageHeight>{1}mm</PageHeight>" +
            "  <MarginTop>0mm</MarginTop>" +
            "  <MarginLeft>0mm</MarginLeft>" +         
            "  <MarginRight>0mm</MarginRight>" +
            "  <MarginBottom>0mm</MarginBottom></DeviceInfo>", lWidth, lHeight);
        Warning[] warnings = null;
        m_streams = new List<Stream>();
        m_StreamsFile = new List<string>();
        try
        {
            // Render calls CreateStream once per page image. Render errors are caught and not
            // rethrown, which leaves whatever pages were created, possibly none, and Print then
            // returns false.
            report.Render("Image", deviceInfo, CreateStream, out warnings);
        }
        catch (Exception ex)
        {
            Exception error = ex.InnerException;
            while (error != null)
            {
                string sError = error.Message;
                error = error.InnerException;
            }
        }

        // Rewinds each stream so Image.FromStream reads it from the start.
        foreach (Stream stream in m_streams)
            stream.Position = 0;
    }
   

    private Stream CreateStream(string name, string fileNameExtension, Encoding encoding, string mimeType, bool willSeek)
    {
        string sPath = @"print\";
        sPath = Path.Combine(Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory), sPath);

        if (!Directory.Exists(sPath))
        {
            Directory.CreateDirectory(sPath);
        }

        // The file name is the stream name, the current millisecond (0–999) and the extension,
        // inside the print folder.
        string sFileName = name + DateTime.Now.Millisecond.ToString() + "." + fileNameExtension;
        sFileName = Path.Combine(sPath, sFileName);

        // The stream is left open here, and ClearStreams closes it after printing.
        Stream stream = new FileStream(sFileName, FileMode.Create);

        m_streams.Add(stream);
        m_StreamsFile.Add(sFileName);

        return stream;
    }

    private bool Print(string printerName, string sDocumentName, double lWidth, double lHeight)
    {
        // Nothing was rendered, so there is nothing to print.
        if (m_streams == null || m_streams.Count == 0)
            return false;

        PrintDocument printDoc = new PrintDocument();
        // An empty printer name keeps the system default printer.
        if (printerName.Length > 0)
        {
            printDoc.PrinterSettings.PrinterName = printerName;
        }
        //文件名
        printDoc.DocumentName = sDocumentName;
        // Custom paper of the report's size, in the hundredths of an inch that PaperSize expects.
        PaperSize pz = new PaperSize("defB6", (int)lWidth, (int)lHeight);
        printDoc.DefaultPageSettings.PaperSize = pz;
        pz = null;

        if (!printDoc.PrinterSettings.IsValid)
        {
            return false;
        }

        printDoc.PrintPage += new PrintPageEventHandler(PrintPage);

        try
        {
            // Print raises PrintPage for each page before returning. Both the success and error
            // paths dispose the document and delete the temporary files.
            printDoc.Print();
            printDoc.Dispose();
            ClearStreams();
            return true;
        }
        catch(Exception ex)
        {
            printDoc.Dispose();
            ClearStreams();
            return false;
        }           
    }

    private void PrintPage(object sender, PrintPageEventArgs ev)
    {
        // Each call draws the next rendered page scaled to the whole page bounds and requests
        // another page while unread streams remain.
        Image pageImage = Image.FromStream(m_streams[m_currentPageIndex]);   // EMF on Windows, the page image elsewhere
        ev.Graphics.DrawImage(pageImage, 0, 0,ev.PageBounds.Width,ev.PageBounds.Height);

        m_currentPageIndex++;
        ev.HasMorePages = (m_currentPageIndex < m_streams.Count);
    }

}
