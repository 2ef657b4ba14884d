namespace PDFCreator
{
    /// <summary>
    /// The options object that cReadOptions and cReadOptionsFromFile return. Nothing reads its
    /// members.
    /// </summary>
    public interface clsPDFCreatorOptions
    {
    }
}
