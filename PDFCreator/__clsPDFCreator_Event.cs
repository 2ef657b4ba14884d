/*
 * Declares the add and remove pairs for the eReady and eError handlers of the __clsPDFCreator
 * event source; its ComEventInterface attribute names __clsPDFCreator_EventProvider as the class
 * that serves them.
 */
namespace PDFCreator
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The events of the __clsPDFCreator source, served by __clsPDFCreator_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(__clsPDFCreator), typeof(__clsPDFCreator_EventProvider)), ComVisible(false)]
    public interface __clsPDFCreator_Event
    {
        void add_eReady(__clsPDFCreator_eReadyEventHandler handler);
        void remove_eReady(__clsPDFCreator_eReadyEventHandler handler);
        void add_eError(__clsPDFCreator_eErrorEventHandler handler);
        void remove_eError(__clsPDFCreator_eErrorEventHandler handler);
    }
}
