namespace VBA
{
    /// <summary>
    /// The collection that cGetPDFCreatorPrinters returns. Nothing reads its members.
    /// </summary>
    public interface Collection
    {
    }
}
