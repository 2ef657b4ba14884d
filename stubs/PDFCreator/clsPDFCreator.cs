// Stands in for the PDFCreator server, a Windows COM server and virtual printer that is not on
// these machines. CreateObject("PDFCreator.clsPDFCreator") finds it by its ProgId. Only the
// members the converter calls do work: it "prints" a .docx by writing its paragraphs to a PDF in
// the autosave folder and raises eReady, or eError when that fails. Every other member throws.
namespace PDFCreator
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.IO;
    using System.IO.Compression;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Xml;

    using VBA;

    [ComVisible(true), ProgId("PDFCreator.clsPDFCreator"), ClassInterface(ClassInterfaceType.None)]
    public class clsPDFCreator : _clsPDFCreator, IConnectionPointContainer
    {
        private const string WordNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";

        private readonly Hashtable m_Options = new Hashtable();
        private readonly clsPDFCreatorConnectionPoint m_ConnectionPoint = new clsPDFCreatorConnectionPoint();

        #region Members the converter calls
        public bool cStart(string Params, bool ForceInitialize)
        {
            // This always reports success and starts nothing, whereas the real server starts a
            // PDFCreator instance here.
            return true;
        }

        public object get_cOption(string PropertyName)
        {
            return this.m_Options[PropertyName];
        }

        public void set_cOption(string PropertyName, object p1)
        {
            this.m_Options[PropertyName] = p1;
        }

        public bool cIsPrintable(string Filename)
        {
            try
            {
                using (ZipArchive archive = ZipFile.OpenRead(Filename))
                {
                    return archive.GetEntry("word/document.xml") != null;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// The real server hands the file to an application that prints it and raises its events
        /// later. This stub writes the PDF itself from the paragraph text alone, and it raises
        /// eReady or eError on every advised sink before the call returns.
        /// </summary>
        public void cPrintFile(string Filename)
        {
            bool ready;
            try
            {
                List<string> paragraphs = ReadParagraphs(Filename);
                string pdfFile = Path.Combine(Convert.ToString(this.m_Options["AutosaveDirectory"]), Convert.ToString(this.m_Options["AutosaveFilename"]) + ".pdf");
                iTextSharp.text.Document document = new iTextSharp.text.Document();
                using (FileStream stream = new FileStream(pdfFile, FileMode.Create))
                {
                    iTextSharp.text.pdf.PdfWriter.GetInstance(document, stream);
                    document.Open();
                    foreach (string paragraph in paragraphs)
                    {
                        document.Add(new iTextSharp.text.Paragraph(paragraph));
                    }
                    document.Close();
                }
                ready = true;
            }
            catch (Exception)
            {
                ready = false;
            }
            foreach (__clsPDFCreator sink in this.m_ConnectionPoint.Sinks())
            {
                if (ready)
                {
                    sink.eReady();
                }
                else
                {
                    sink.eError();
                }
            }
        }

        /// <summary>
        /// The body is empty here, whereas the real server clears its print job cache.
        /// </summary>
        public void cClearCache()
        {
        }

        /// <summary>
        /// This only forgets the options, whereas the real server closes its PDFCreator instance.
        /// </summary>
        public bool cClose()
        {
            this.m_Options.Clear();
            return true;
        }

        private static List<string> ReadParagraphs(string Filename)
        {
            List<string> paragraphs = new List<string>();
            using (ZipArchive archive = ZipFile.OpenRead(Filename))
            using (Stream stream = archive.GetEntry("word/document.xml").Open())
            {
                XmlDocument xml = new XmlDocument();
                xml.Load(stream);
                XmlNamespaceManager names = new XmlNamespaceManager(xml.NameTable);
                names.AddNamespace("w", WordNamespace);
                foreach (XmlNode paragraph in xml.SelectNodes("//w:body//w:p", names))
                {
                    string text = "";
                    foreach (XmlNode run in paragraph.SelectNodes(".//w:t", names))
                    {
                        text += run.InnerText;
                    }
                    paragraphs.Add(text);
                }
            }
            return paragraphs;
        }
        #endregion

        #region IConnectionPointContainer
        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            if (riid != typeof(__clsPDFCreator).GUID)
            {
                // CONNECT_E_NOCONNECTION
                throw new COMException("No connection point for this interface.", unchecked((int)0x80040200));
            }
            ppCP = this.m_ConnectionPoint;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotImplementedException();
        }
        #endregion

        #region Members nothing calls
        public void cErrorClear() { throw new NotImplementedException(); }
        public string get_cProgramRelease(bool WithBeta) { throw new NotImplementedException(); }
        public object get_cStandardOption(string PropertyName) { throw new NotImplementedException(); }
        public clsPDFCreatorInfoSpoolFile get_cPrintjobInfos(string PrintjobFilename) { throw new NotImplementedException(); }
        public string get_cPrintjobInfo(string PrintjobFilename, string PropertyName) { throw new NotImplementedException(); }
        public string get_cPrintjobFilename(int JobNumber) { throw new NotImplementedException(); }
        public void cDeletePrintjob(int JobNumber) { throw new NotImplementedException(); }
        public void cMovePrintjobBottom(int JobNumber) { throw new NotImplementedException(); }
        public void cMovePrintjobTop(int JobNumber) { throw new NotImplementedException(); }
        public void cMovePrintjobUp(int JobNumber) { throw new NotImplementedException(); }
        public void cMovePrintjobDown(int JobNumber) { throw new NotImplementedException(); }
        public bool cCloseRunningSession() { throw new NotImplementedException(); }
        public void cClearLogfile() { throw new NotImplementedException(); }
        public void cConvertPostscriptfile(string InputFilename, string OutputFilename) { throw new NotImplementedException(); }
        public void cTestEvent(string EventName) { throw new NotImplementedException(); }
        public void cShowLogfileDialog(bool Value) { throw new NotImplementedException(); }
        public void cShowOptionsDialog(bool Value) { throw new NotImplementedException(); }
        public void cSendMail(string OutputFilename, string Recipients) { throw new NotImplementedException(); }
        public void cCombineAll() { throw new NotImplementedException(); }
        public Collection cGetPDFCreatorPrinters() { throw new NotImplementedException(); }
        public string cGetLogfile() { throw new NotImplementedException(); }
        public void cWriteToLogfile(string LogStr) { throw new NotImplementedException(); }
        public void cPrintPDFCreatorTestpage() { throw new NotImplementedException(); }
        public void cPrintPrinterTestpage(string Printername) { throw new NotImplementedException(); }
        public clsPDFCreatorOptions cReadOptions() { throw new NotImplementedException(); }
        public void cSaveOptions(object Options1) { throw new NotImplementedException(); }
        public clsPDFCreatorOptions cReadOptionsFromFile(string INIFilename) { throw new NotImplementedException(); }
        public void cSaveOptionsToFile(string INIFilename, object Options1) { throw new NotImplementedException(); }
        public string get_cPostscriptInfo(string PostscriptFilename, string PropertyName) { throw new NotImplementedException(); }
        public void cAddPrintjob(string PostscriptFilename) { throw new NotImplementedException(); }
        #endregion
    }
}
