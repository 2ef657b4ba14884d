/*
 * Exposes a COM server for PDF printing to .NET. The _clsPDFCreator interface carries the server's
 * methods and properties, and the __clsPDFCreator dispatch interface carries its two events,
 * eReady and eError. Events travel through COM connection points. The event provider wraps the
 * server's IConnectionPointContainer and looks up the connection point for __clsPDFCreator when
 * the first handler is added. It then advises one new sink helper per handler. The server calls
 * eReady or eError on each advised sink, and the sink forwards the call to the one delegate it
 * holds. Removing the last handler releases the connection point, so the next add looks it up
 * again.
 */
namespace PDFCreator
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    using VBA;

    /// <summary>
    /// Callers reach the server through this interface. Strings cross as BSTR, and object
    /// parameters and results cross as VARIANT.
    /// </summary>
    [ComImport, Guid("5A2893D6-F5EF-4E30-9960-3418C58C17A4"), TypeLibType(0x10d0)]
    public interface _clsPDFCreator
    {
        [DispId(0x6003e069)]
        void cErrorClear();
        /// <summary>
        /// When the caller omits WithBeta, it is passed as true.
        /// </summary>
        [DispId(0x68030061)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_cProgramRelease([In] bool WithBeta = true);
        /// <summary>
        /// This getter and set_cOption share one DispId, so they form the read and write halves of
        /// a single indexed COM property keyed by PropertyName.
        /// </summary>
        [DispId(0x6803005a)] [return: MarshalAs(UnmanagedType.Struct)]
        object get_cOption([In, MarshalAs(UnmanagedType.BStr)] string PropertyName);
        [DispId(0x6803005a), MethodImpl(MethodImplOptions.InternalCall)]
        void set_cOption([In, MarshalAs(UnmanagedType.BStr)] string PropertyName, [In, MarshalAs(UnmanagedType.Struct)] object p1);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x68030058)]
        object get_cStandardOption([In, MarshalAs(UnmanagedType.BStr)] string PropertyName);
        /// <summary>
        /// Print jobs are addressed by the spool file name here, while the queue methods below take
        /// a job number.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x68030056)]
        clsPDFCreatorInfoSpoolFile get_cPrintjobInfos([In, MarshalAs(UnmanagedType.BStr)] string PrintjobFilename);
        [DispId(0x68030055)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_cPrintjobInfo([In, MarshalAs(UnmanagedType.BStr)] string PrintjobFilename, [In, MarshalAs(UnmanagedType.BStr)] string PropertyName);
        /// <summary>
        /// Maps a queue position, given as a job number, to the spool file name that the by-name
        /// accessors above expect.
        /// </summary>
        [DispId(0x68030053)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_cPrintjobFilename([In] int JobNumber);
        [DispId(0x6003e06a)]
        void cDeletePrintjob([In] int JobNumber);
        [DispId(0x6003e06b)]
        void cMovePrintjobBottom([In] int JobNumber);
        [DispId(0x6003e06c)]
        void cMovePrintjobTop([In] int JobNumber);
        [DispId(0x6003e06d)]
        void cMovePrintjobUp([In] int JobNumber);
        [DispId(0x6003e06e)]
        void cMovePrintjobDown([In] int JobNumber);
        [DispId(0x6003e06f)]
        bool cClose();
        [DispId(0x6003e070)]
        bool cCloseRunningSession();
        [DispId(0x6003e071)]
        bool cStart([In, MarshalAs(UnmanagedType.BStr), Optional] string Params, [In, Optional, DefaultParameterValue(false)] bool ForceInitialize);
        [DispId(0x6003e072)]
        void cClearCache();
        [DispId(0x6003e073)]
        void cClearLogfile();
        [DispId(0x6003e074)]
        void cConvertPostscriptfile([In, MarshalAs(UnmanagedType.BStr)] string InputFilename, [In, MarshalAs(UnmanagedType.BStr)] string OutputFilename);
        [DispId(0x6003e075)]
        void cTestEvent([In, MarshalAs(UnmanagedType.BStr)] string EventName);
        [DispId(0x6003e076)]
        void cShowLogfileDialog([In] bool Value);
        [DispId(0x6003e077)]
        void cShowOptionsDialog([In] bool Value);
        [DispId(0x6003e078)]
        void cSendMail([In, MarshalAs(UnmanagedType.BStr)] string OutputFilename, [In, MarshalAs(UnmanagedType.BStr)] string Recipients);
        [DispId(0x6003e079)]
        bool cIsPrintable([In, MarshalAs(UnmanagedType.BStr)] string Filename);
        [DispId(0x6003e07a)]
        void cCombineAll();
        /// <summary>
        /// The result is a VBA Collection object from the referenced VBA type library, not a .NET
        /// collection.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003e07b)]
        Collection cGetPDFCreatorPrinters();
        [return: MarshalAs(UnmanagedType.BStr)]
        [DispId(0x6003e07c)]
        string cGetLogfile();
        [DispId(0x6003e07d)]
        void cWriteToLogfile([In, MarshalAs(UnmanagedType.BStr)] string LogStr);
        [DispId(0x6003e07e)]
        void cPrintFile([In, MarshalAs(UnmanagedType.BStr)] string Filename);
        [DispId(0x6003e07f)]
        void cPrintPDFCreatorTestpage();
        [DispId(0x6003e080)]
        void cPrintPrinterTestpage([In, Optional, MarshalAs(UnmanagedType.BStr)] string Printername);
        [DispId(0x6003e081)] [return: MarshalAs(UnmanagedType.Interface)]
        clsPDFCreatorOptions cReadOptions();
        /// <summary>
        /// Options1 is optional and travels as a VARIANT, so any options object or an omitted value
        /// can be passed.
        /// </summary>
        [DispId(0x6003e082)]
        void cSaveOptions([Optional, In, MarshalAs(UnmanagedType.Struct)] object Options1);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x6003e083)]
        clsPDFCreatorOptions cReadOptionsFromFile([In, MarshalAs(UnmanagedType.BStr)] string INIFilename);
        [DispId(0x6003e084)]
        void cSaveOptionsToFile([In, MarshalAs(UnmanagedType.BStr)] string INIFilename, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Options1);
        [DispId(0x68030085)] [return: MarshalAs(UnmanagedType.BStr)]
        string get_cPostscriptInfo([In, MarshalAs(UnmanagedType.BStr)] string PostscriptFilename, [In, MarshalAs(UnmanagedType.BStr)] string PropertyName);
        [DispId(0x6003e088)]
        void cAddPrintjob([In, MarshalAs(UnmanagedType.BStr)] string PostscriptFilename);
    }

    /// <summary>
    /// The eError and eReady events take no arguments, so these handlers carry no data.
    /// </summary>
    [ComVisible(false)]
    public delegate void __clsPDFCreator_eErrorEventHandler();

    [ComVisible(false)]
    public delegate void __clsPDFCreator_eReadyEventHandler();

    /// <summary>
    /// Sink object advised to the server's connection point. Each instance serves one subscribed
    /// handler and has at most one of its two delegates set.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class __clsPDFCreator_SinkHelper : __clsPDFCreator
    {
        /// <summary>
        /// Holds the cookie returned by Advise, which remove_eReady and remove_eError later pass to
        /// Unadvise to detach this sink.
        /// </summary>
        public int m_dwCookie;

        public __clsPDFCreator_eErrorEventHandler m_eErrorDelegate;
        public __clsPDFCreator_eReadyEventHandler m_eReadyDelegate;

        /// <summary>
        /// Called by the server through DispId 1. On a sink created for an eError handler, this
        /// delegate is null and the call does nothing.
        /// </summary>
        public void eReady()
        {
            if (this.m_eReadyDelegate != null)
            {
                this.m_eReadyDelegate();
                return;
            }
        }

        /// <summary>
        /// Called by the server through DispId 2. It is a no-op on sinks that were registered for
        /// eReady.
        /// </summary>
        public void eError()
        {
            if (this.m_eErrorDelegate != null)
            {
                this.m_eErrorDelegate();
                return;
            }
        }

        /// <summary>
        /// Starts with no cookie and no delegates; add_eReady or add_eError fills them in after
        /// advising.
        /// </summary>
        internal __clsPDFCreator_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_eReadyDelegate = null;
            this.m_eErrorDelegate = null;
        }
    }

    internal sealed partial class __clsPDFCreator_EventProvider : __clsPDFCreator_Event, IDisposable
    {
        /// <summary>
        /// Lists the live sinks so that remove methods can find them by handler. The list is null
        /// before Init runs and after the last sink is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private IConnectionPoint m_ConnectionPoint;
        private IConnectionPointContainer m_ConnectionPointContainer;

        /// <summary>
        /// Serialised on this provider's lock. Every call advises a separate sink, so adding the
        /// same handler twice makes it run twice per event.
        /// </summary>
        public void add_eReady(__clsPDFCreator_eReadyEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsPDFCreator_SinkHelper item = new __clsPDFCreator_SinkHelper();
                int pdwCookie = 0;
                // The cookie is stored on the sink before the sink is listed, so every listed sink
                // can be unadvised later.
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_eReadyDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Scans the list in order and detaches only the first sink whose eReady delegate equals
        /// the handler. If nothing matches, or no list exists yet, the method does nothing.
        /// </summary>
        public void remove_eReady(__clsPDFCreator_eReadyEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            __clsPDFCreator_SinkHelper helper = (__clsPDFCreator_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((helper.m_eReadyDelegate != null) && helper.m_eReadyDelegate.Equals(handler))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // count was read before RemoveAt, so a value of 1 means the list
                                // is now empty. The connection point is then released and both
                                // fields are nulled so that a later add calls Init again.
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Stops after one match. This also keeps the loop from indexing
                                // past the end of the list that RemoveAt just shortened.
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }

        /// <summary>
        /// Follows the same pattern as add_eReady, but the new sink carries only an eError
        /// delegate.
        /// </summary>
        public void add_eError(__clsPDFCreator_eErrorEventHandler handler)
        {
            lock (this)
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                __clsPDFCreator_SinkHelper item = new __clsPDFCreator_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(item, out pdwCookie);
                item.m_dwCookie = pdwCookie;
                item.m_eErrorDelegate = handler;
                this.m_aEventSinkHelpers.Add(item);
            }
        }

        /// <summary>
        /// Mirrors remove_eReady and matches on the eError delegate only. Sinks from both event
        /// kinds share one list, so removing the last sink of either kind releases the connection
        /// point.
        /// </summary>
        public void remove_eError(__clsPDFCreator_eErrorEventHandler handler)
        {
            lock (this)
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if (0 < count)
                    {
                        do
                        {
                            __clsPDFCreator_SinkHelper helper = (__clsPDFCreator_SinkHelper)this.m_aEventSinkHelpers[index];
                            if ((helper.m_eErrorDelegate != null) && helper.m_eErrorDelegate.Equals(handler))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index++;
                        }
                        while (index < count);
                    }
                }
            }
        }

        /// <summary>
        /// The cast requires the container to implement IConnectionPointContainer and throws
        /// InvalidCastException otherwise. No connection point is requested until a handler is
        /// added.
        /// </summary>
        public __clsPDFCreator_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Routes cleanup through Finalize, then suppresses finalization so that cleanup does not
        /// run a second time.
        /// </summary>
        public void Dispose()
        {
            this.Finalize();
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Called lazily under the lock from the add methods. It replaces the sink list, so it must
        /// only run while no sinks are advised.
        /// </summary>
        private void Init()
        {
            IConnectionPoint pCP = null;
            // The connection point is identified by the GUID of the __clsPDFCreator event
            // interface, which is the interface the sinks implement.
            Guid riid = typeof(__clsPDFCreator).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out pCP);
            this.m_ConnectionPoint = pCP;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
    }

    /// <summary>
    /// Outgoing dispatch interface that the server calls on each advised sink. DispIds 1 and 2
    /// select eReady and eError.
    /// </summary>
    [ComImport, Guid("FD7E6F0F-EEF8-4667-818A-D4A23ECD649F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(0x1090)]
    public interface __clsPDFCreator
    {
        /// <summary>
        /// PreserveSig keeps the raw COM signature, so no HRESULT-to-exception translation is
        /// applied to these callbacks.
        /// </summary>
        [DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void eReady();
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void eError();
    }
}
