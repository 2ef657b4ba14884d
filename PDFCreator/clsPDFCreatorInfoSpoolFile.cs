namespace PDFCreator
{
    /// <summary>
    /// The print job information that get_cPrintjobInfos returns. Nothing reads its members.
    /// </summary>
    public interface clsPDFCreatorInfoSpoolFile
    {
    }
}
