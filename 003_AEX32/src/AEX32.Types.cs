// The types that Interop.AEX32.cs names but does not hold, and the members of the desktop
// client's automation object that part 001 calls (Application, UIAppls, UIAppl). The class
// behind Application is supplied at run time by whatever carries its ProgId.
namespace AEX32 {

    /// <summary>The automation object of the desktop client, as part 001 uses it.</summary>
    public interface Application {
        bool Visible { get; set; }
        /// <summary>
        /// Logon returns nothing, so its outcome is read back from LoggedIn afterwards; user name
        /// and password are passed as plain strings.
        /// </summary>
        void Logon(string userName, string password);
        bool LoggedIn { get; }
        /// <summary>
        /// Together with UIAppls.Item and UIAppl.OpenDocument this forms the chain
        /// Application.UIAppls.Item(key).OpenDocument(id), which opens a document in one named
        /// application of the client.
        /// </summary>
        UIAppls UIAppls { get; }
    }

    /// <summary>The client's applications, looked up by name.</summary>
    public interface UIAppls {
        /// <summary>
        /// The key is typed object rather than string, so any value the client accepts as an index
        /// can be passed.
        /// </summary>
        UIAppl Item(object index);
    }

    /// <summary>One application of the client.</summary>
    public interface UIAppl {
        /// <summary>
        /// The document is named only by an int id.
        /// </summary>
        void OpenDocument(int docId);
    }

    /// <summary>
    /// Each parameterless delegate here has the shape of the same-named method of ApplicationEvents
    /// and is the type of the same-named event of ApplicationEvents_Event.
    /// </summary>
    public delegate void ApplicationEvents_AppQuitEventHandler();
    public delegate void ApplicationEvents_DocumentNewEventHandler();
    public delegate void ApplicationEvents_DocumentOpenEventHandler();
    public delegate void ApplicationEvents_QueryNewEventHandler();
    public delegate void ApplicationEvents_QueryOpenEventHandler();
    public delegate void ApplicationEvents_DisplayEventHandler();
    public delegate void ApplicationEvents_ExportEventHandler();
    public delegate void ApplicationEvents_PrintEventHandler();
    public delegate void ApplicationEvents_IndexEventHandler();
    public delegate void ApplicationEvents_PageEventHandler();
    public delegate void ApplicationEvents_CurrentDataSourceEventHandler();
    public delegate void ApplicationEvents_DataSourceOpenEventHandler();
    public delegate void ApplicationEvents_DataSourceCloseEventHandler();
    /// <summary>
    /// Notify is the only Application event that carries data; both values are typed object, so any
    /// variant the client sends passes through.
    /// </summary>
    public delegate void ApplicationEvents_NotifyEventHandler(object oldValue, object newValue);

    /// <summary>The events the Application object raises, as the event provider offers them.</summary>
    public interface ApplicationEvents_Event {
        /// <summary>
        /// Each event here pairs with one delegate type above and one method of ApplicationEvents
        /// with the same name; Notify is the only one with parameters.
        /// </summary>
        event ApplicationEvents_AppQuitEventHandler AppQuit;
        event ApplicationEvents_DocumentNewEventHandler DocumentNew;
        event ApplicationEvents_DocumentOpenEventHandler DocumentOpen;
        event ApplicationEvents_QueryNewEventHandler QueryNew;
        event ApplicationEvents_QueryOpenEventHandler QueryOpen;
        event ApplicationEvents_DisplayEventHandler Display;
        event ApplicationEvents_ExportEventHandler Export;
        event ApplicationEvents_PrintEventHandler Print;
        event ApplicationEvents_IndexEventHandler Index;
        event ApplicationEvents_PageEventHandler Page;
        event ApplicationEvents_CurrentDataSourceEventHandler CurrentDataSource;
        event ApplicationEvents_DataSourceOpenEventHandler DataSourceOpen;
        event ApplicationEvents_DataSourceCloseEventHandler DataSourceClose;
        event ApplicationEvents_NotifyEventHandler Notify;
    }

    /// <summary>The outgoing interface a sink implements to receive the Application events.</summary>
    public interface ApplicationEvents {
        /// <summary>
        /// A sink is called through these methods when the Application raises the matching event;
        /// apart from Notify they carry no arguments.
        /// </summary>
        void AppQuit();
        void DocumentNew();
        void DocumentOpen();
        void QueryNew();
        void QueryOpen();
        void Display();
        void Export();
        void Print();
        void Index();
        void Page();
        void CurrentDataSource();
        void DataSourceOpen();
        void DataSourceClose();
        /// <summary>
        /// The sink hands both arguments to its delegate unchanged, in the same order.
        /// </summary>
        void Notify(object oldValue, object newValue);
    }

    /// <summary>
    /// Sink advised by ApplicationEvents_EventProvider, one per registered handler. Each method
    /// forwards to its delegate when one is set.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class ApplicationEvents_SinkHelper : ApplicationEvents {

        /// <summary>
        /// These fields are public so that code outside the sink can set and read them. Each field
        /// holds the handler for the method of the same name, and a field left null makes that
        /// method do nothing. Because ClassInterfaceType.None is set, COM sees this class only
        /// through ApplicationEvents.
        /// </summary>
        public ApplicationEvents_AppQuitEventHandler m_AppQuitDelegate;
        public ApplicationEvents_DocumentNewEventHandler m_DocumentNewDelegate;
        public ApplicationEvents_DocumentOpenEventHandler m_DocumentOpenDelegate;
        public ApplicationEvents_QueryNewEventHandler m_QueryNewDelegate;
        public ApplicationEvents_QueryOpenEventHandler m_QueryOpenDelegate;
        public ApplicationEvents_DisplayEventHandler m_DisplayDelegate;
        public ApplicationEvents_ExportEventHandler m_ExportDelegate;
        public ApplicationEvents_PrintEventHandler m_PrintDelegate;
        public ApplicationEvents_IndexEventHandler m_IndexDelegate;
        public ApplicationEvents_PageEventHandler m_PageDelegate;
        public ApplicationEvents_CurrentDataSourceEventHandler m_CurrentDataSourceDelegate;
        public ApplicationEvents_DataSourceOpenEventHandler m_DataSourceOpenDelegate;
        public ApplicationEvents_DataSourceCloseEventHandler m_DataSourceCloseDelegate;
        public ApplicationEvents_NotifyEventHandler m_NotifyDelegate;

        /// <summary>
        /// The constructor sets this to 0, so any other value must be stored by the code that
        /// connects the sink. A cookie of this kind is what IConnectionPoint.Unadvise takes to
        /// disconnect a sink.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// The null test makes an event with no handler a silent no-op instead of a
        /// NullReferenceException; the same pattern repeats for every method below.
        /// </summary>
        public void AppQuit() { if (this.m_AppQuitDelegate != null) this.m_AppQuitDelegate(); }
        public void DocumentNew() { if (this.m_DocumentNewDelegate != null) this.m_DocumentNewDelegate(); }
        public void DocumentOpen() { if (this.m_DocumentOpenDelegate != null) this.m_DocumentOpenDelegate(); }
        public void QueryNew() { if (this.m_QueryNewDelegate != null) this.m_QueryNewDelegate(); }
        public void QueryOpen() { if (this.m_QueryOpenDelegate != null) this.m_QueryOpenDelegate(); }
        public void Display() { if (this.m_DisplayDelegate != null) this.m_DisplayDelegate(); }
        public void Export() { if (this.m_ExportDelegate != null) this.m_ExportDelegate(); }
        public void Print() { if (this.m_PrintDelegate != null) this.m_PrintDelegate(); }
        public void Index() { if (this.m_IndexDelegate != null) this.m_IndexDelegate(); }
        public void Page() { if (this.m_PageDelegate != null) this.m_PageDelegate(); }
        public void CurrentDataSource() { if (this.m_CurrentDataSourceDelegate != null) this.m_CurrentDataSourceDelegate(); }
        public void DataSourceOpen() { if (this.m_DataSourceOpenDelegate != null) this.m_DataSourceOpenDelegate(); }
        public void DataSourceClose() { if (this.m_DataSourceCloseDelegate != null) this.m_DataSourceCloseDelegate(); }
        /// <summary>
        /// Notify passes its two arguments straight to the handler; with no handler set, both are
        /// dropped.
        /// </summary>
        public void Notify(object oldValue, object newValue) { if (this.m_NotifyDelegate != null) this.m_NotifyDelegate(oldValue, newValue); }

        /// <summary>
        /// The constructor is internal, so only code in this assembly can create a sink. A new sink
        /// has every delegate null, so it does nothing until a handler is assigned.
        /// </summary>
        internal ApplicationEvents_SinkHelper() {
            this.m_dwCookie = 0;
        }
    }

    /// <summary>Joins the interface's events to the provider's add_ and remove_ methods.</summary>
    internal sealed partial class ApplicationEvents_EventProvider {
        /// <summary>
        /// These are explicit interface implementations, so the events can be reached only through
        /// a reference typed as ApplicationEvents_Event. On such a reference, += calls this class's
        /// add_ method for the event and -= calls its remove_ method; the handler is passed to them
        /// unchanged.
        /// </summary>
        event ApplicationEvents_AppQuitEventHandler ApplicationEvents_Event.AppQuit { add { this.add_AppQuit(value); } remove { this.remove_AppQuit(value); } }
        event ApplicationEvents_DocumentNewEventHandler ApplicationEvents_Event.DocumentNew { add { this.add_DocumentNew(value); } remove { this.remove_DocumentNew(value); } }
        event ApplicationEvents_DocumentOpenEventHandler ApplicationEvents_Event.DocumentOpen { add { this.add_DocumentOpen(value); } remove { this.remove_DocumentOpen(value); } }
        event ApplicationEvents_QueryNewEventHandler ApplicationEvents_Event.QueryNew { add { this.add_QueryNew(value); } remove { this.remove_QueryNew(value); } }
        event ApplicationEvents_QueryOpenEventHandler ApplicationEvents_Event.QueryOpen { add { this.add_QueryOpen(value); } remove { this.remove_QueryOpen(value); } }
        event ApplicationEvents_DisplayEventHandler ApplicationEvents_Event.Display { add { this.add_Display(value); } remove { this.remove_Display(value); } }
        event ApplicationEvents_ExportEventHandler ApplicationEvents_Event.Export { add { this.add_Export(value); } remove { this.remove_Export(value); } }
        event ApplicationEvents_PrintEventHandler ApplicationEvents_Event.Print { add { this.add_Print(value); } remove { this.remove_Print(value); } }
        event ApplicationEvents_IndexEventHandler ApplicationEvents_Event.Index { add { this.add_Index(value); } remove { this.remove_Index(value); } }
        event ApplicationEvents_PageEventHandler ApplicationEvents_Event.Page { add { this.add_Page(value); } remove { this.remove_Page(value); } }
        event ApplicationEvents_CurrentDataSourceEventHandler ApplicationEvents_Event.CurrentDataSource { add { this.add_CurrentDataSource(value); } remove { this.remove_CurrentDataSource(value); } }
        event ApplicationEvents_DataSourceOpenEventHandler ApplicationEvents_Event.DataSourceOpen { add { this.add_DataSourceOpen(value); } remove { this.remove_DataSourceOpen(value); } }
        event ApplicationEvents_DataSourceCloseEventHandler ApplicationEvents_Event.DataSourceClose { add { this.add_DataSourceClose(value); } remove { this.remove_DataSourceClose(value); } }
        /// <summary>
        /// Notify follows the same routing as the parameterless events above, with its two-argument
        /// delegate type.
        /// </summary>
        event ApplicationEvents_NotifyEventHandler ApplicationEvents_Event.Notify { add { this.add_Notify(value); } remove { this.remove_Notify(value); } }
    }

    /// <summary>The outgoing interface of a UIAppl; it declares no events that are used.</summary>
    public interface UIApplEvents {
    }

    /// <summary>
    /// The interface declares no events, so a UIAppl has nothing that can be subscribed through it.
    /// </summary>
    public interface UIApplEvents_Event {
    }

    /// <summary>
    /// These delegates have the shapes of the DocumentEvents methods below; only the Notify
    /// delegate takes arguments.
    /// </summary>
    public delegate void DocumentEvents_CloseEventHandler();
    public delegate void DocumentEvents_DocumentChangeEventHandler();
    public delegate void DocumentEvents_NotifyEventHandler(object oldValue, object newValue);

    /// <summary>The outgoing interface of a document, as DocumentEvents_SinkHelper implements it.</summary>
    public interface DocumentEvents {
        /// <summary>
        /// Close and DocumentChange take no arguments, so a handler learns only that the event
        /// occurred.
        /// </summary>
        void Close();
        void DocumentChange();
        /// <summary>
        /// Like Application's Notify, this passes an old and a new value typed object.
        /// </summary>
        void Notify(object oldValue, object newValue);
    }
}
