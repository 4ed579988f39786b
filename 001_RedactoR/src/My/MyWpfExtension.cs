/*
 * Provides a static module of shared services for the RedactoR WPF application: the running
 * Application object, plus lazily obtained Computer, User, Log and MyWindows objects, each held in
 * a ThreadSafeObjectProvider and read through its GetInstance. MyWindows keeps one cached instance
 * per window type, and each of its property getters passes the backing field to
 * Create__Instance__, which builds the window with new T() only while that field is null and then
 * stores it back. A per-thread Hashtable records which window types are currently being
 * constructed, so a window constructor that reads its own property throws instead of recursing.
 * Setting a window property to null clears the cached reference through Dispose__Instance__, so
 * the next read builds a new window, and any other non-null value is rejected.
 */
#pragma warning disable CS1591

namespace RedactoR.My
{
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Windows;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    
    
    /// <summary>
    /// StandardModule and HideModuleName let Visual Basic callers use these members without the
    /// class name, and the DebuggerNonUserCode attribute makes the debugger step over this class.
    /// </summary>
    [StandardModule()]
    [Microsoft.VisualBasic.HideModuleName()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal sealed class MyWpfExtension
    {
        
        /// <summary>
        /// Each provider field is created once, when the class is first initialised, and the
        /// matching property below only ever reads from it; no member of this class replaces or
        /// resets any provider.
        /// </summary>
        private static MyProject.ThreadSafeObjectProvider<global::Microsoft.VisualBasic.Devices.Computer> s_Computer = new MyProject.ThreadSafeObjectProvider<global::Microsoft.VisualBasic.Devices.Computer>();
        
        private static MyProject.ThreadSafeObjectProvider<global::Microsoft.VisualBasic.ApplicationServices.User> s_User = new MyProject.ThreadSafeObjectProvider<global::Microsoft.VisualBasic.ApplicationServices.User>();
        
        /// <summary>
        /// Backs the Windows property, so every window property reached through it runs against the
        /// single MyWindows object that this provider returns.
        /// </summary>
        private static MyProject.ThreadSafeObjectProvider<MyWindows> s_Windows = new MyProject.ThreadSafeObjectProvider<MyWindows>();
        
        /// <summary>
        /// Returns WPF's current Application object cast to the project's Application class. If
        /// Current holds an object of another type, the cast throws InvalidCastException, and if
        /// Current is null, the property returns null.
        /// </summary>
        internal static global::RedactoR.Application Application
        {
            get
            {
                return ((global::RedactoR.Application)(global::System.Windows.Application.Current));
            }
        }
        
        /// <summary>
        /// Each of these properties forwards to its provider's GetInstance with no checks of its
        /// own. DebuggerHidden keeps the debugger from stopping inside the getter.
        /// </summary>
        internal static global::Microsoft.VisualBasic.Devices.Computer Computer
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                return s_Computer.GetInstance;
            }
        }
        
        internal static global::Microsoft.VisualBasic.ApplicationServices.User User
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                return s_User.GetInstance;
            }
        }
        
        /// <summary>
        /// Declared after the Computer and User properties but initialised the same way as the
        /// other provider fields, and only read through Log.
        /// </summary>
        private static MyProject.ThreadSafeObjectProvider<global::Microsoft.VisualBasic.Logging.Log> s_Log = new MyProject.ThreadSafeObjectProvider<global::Microsoft.VisualBasic.Logging.Log>();
        
        internal static global::Microsoft.VisualBasic.Logging.Log Log
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                return s_Log.GetInstance;
            }
        }
        
        /// <summary>
        /// Entry point for the per-type window cache, for example Windows.MainWindow, which returns
        /// the same MainWindow until that property is set to null.
        /// </summary>
        internal static MyWindows Windows
        {
            [global::System.Diagnostics.DebuggerHidden()]
            get
            {
                return s_Windows.GetInstance;
            }
        }
        
        /// <summary>
        /// The MyGroupCollection attribute names System.Windows.Window as the grouped base type and
        /// Create__Instance__ and Dispose__Instance__ as the creation and disposal methods.
        /// </summary>
        [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [MyGroupCollection("System.Windows.Window", "Create__Instance__", "Dispose__Instance__", "My.MyWpfExtenstionModule.Windows")]
        internal sealed class MyWindows
        {
            
            /// <summary>
            /// ThreadStatic gives each thread its own copy of this table, starting as null, so
            /// construction tracking on one thread never blocks another. It holds types as keys
            /// with null values and acts only as a set of window types under construction.
            /// </summary>
            [global::System.ThreadStatic()]
            private static Hashtable s_WindowBeingCreated;
            
            /// <summary>
            /// Each m_ field caches one window instance, with null meaning either not yet created
            /// or cleared through the setter. The fields are public, so code that writes them
            /// directly bypasses the setter's null-only rule.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public MainWindow m_MainWindow;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public SelectMedia m_SelectMedia;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public SelectVideo m_SelectVideo;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndDescription m_wndDescription;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndKluchik m_wndKluchik;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndMessage m_wndMessage;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndPassword m_wndPassword;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndSetPassword m_wndSetPassword;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndSettings m_wndSettings;
            
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndWebSettings m_wndWebSettings;
            
            /// <summary>
            /// Returns Instance unchanged when it is non-null; otherwise it builds a new T, whose
            /// constructor must take no parameters. The caller must store the result back into its
            /// field, because this method never writes the field itself.
            /// </summary>
            [global::System.Diagnostics.DebuggerHidden()]
            private static T Create__Instance__<T>(T Instance)
                where T : global::System.Windows.Window, new()
            {
                if ((Instance == null))
                {
                    // The table is created on first use on each thread, which is why it may still
                    // be null here.
                    if ((s_WindowBeingCreated != null))
                    {
                        // A key for T that is already present means T's constructor, directly or
                        // through other code, has read this same window property before the first
                        // construction finished. Without this check, that read would build another
                        // T, whose constructor would read the property again, and so on without
                        // end.
                        if (s_WindowBeingCreated.ContainsKey(typeof(T)))
                        {
                            throw new System.InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.");
                        }
                    }
                    else
                    {
                        s_WindowBeingCreated = new Hashtable();
                    }
                    // The ContainsKey check above ensures T is absent at this point, so Add cannot
                    // fail with a duplicate key.
                    s_WindowBeingCreated.Add(typeof(T), null);
                    try
                    {
                        return new T();
                    }
                    finally
                    {
                        // Runs even when T's constructor throws, so a failed construction leaves
                        // no stale entry and a later read can try again instead of getting the
                        // InvalidOperationException.
                        s_WindowBeingCreated.Remove(typeof(T));
                    }
                }
                else
                {
                    return Instance;
                }
            }
            
            /// <summary>
            /// Only drops the reference: it does not close or otherwise touch the window, so a
            /// window that is still open stays open after its cached entry is cleared.
            /// </summary>
            [global::System.Diagnostics.DebuggerHidden()]
            private void Dispose__Instance__<T>(ref T instance)
                where T : global::System.Windows.Window
            {
                instance = null;
            }
            
            [System.Diagnostics.DebuggerHidden()]
            [EditorBrowsable(EditorBrowsableState.Never)]
            public MyWindows()
            {
            }
            
            [System.Diagnostics.DebuggerHidden()]
            [EditorBrowsable(EditorBrowsableState.Never)]
            public override bool Equals(object o)
            {
                // GetObjectValue returns a copy for a boxed value type and the same reference
                // otherwise, so the comparison stays object.Equals reference equality.
                return base.Equals(RuntimeHelpers.GetObjectValue(o));
            }
            
            [System.Diagnostics.DebuggerHidden()]
            [EditorBrowsable(EditorBrowsableState.Never)]
            public override int GetHashCode()
            {
                return base.GetHashCode();
            }
            
            /// <summary>
            /// Uses new rather than override, so this version runs only when the call is made
            /// through a MyWindows reference; through an object reference, the runtime GetType is
            /// used instead.
            /// </summary>
            [System.Diagnostics.DebuggerHidden()]
            [EditorBrowsable(EditorBrowsableState.Never)]
            internal new Type GetType()
            {
                return typeof(MyWindows);
            }
            
            [System.Diagnostics.DebuggerHidden()]
            [EditorBrowsable(EditorBrowsableState.Never)]
            public override string ToString()
            {
                return base.ToString();
            }
            
            /// <summary>
            /// Each window property follows the same pattern. Get creates the window on first read
            /// and caches it, while set accepts only null or the already cached instance.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public MainWindow MainWindow
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    // Writing the result back into the field is what makes a second read return
                    // the same window instead of constructing a new one.
                    this.m_MainWindow = Create__Instance__(this.m_MainWindow);
                    return this.m_MainWindow;
                }
                set
                {
                    // Assigning the instance that is already cached, or null when nothing is
                    // cached, matches this check and does nothing.
                    if ((value != this.m_MainWindow))
                    {
                        // For example, assigning a newly built MainWindow while another one is
                        // cached reaches this point and throws ArgumentException, leaving the
                        // cached window unchanged.
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        // After this, the next read of MainWindow goes through Create__Instance__
                        // with a null field and constructs a new window.
                        this.Dispose__Instance__(ref this.m_MainWindow);
                    }
                }
            }
            
            /// <summary>
            /// Same lazy create and null-only clear pattern as MainWindow, backed by m_SelectMedia.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public SelectMedia SelectMedia
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_SelectMedia = Create__Instance__(this.m_SelectMedia);
                    return this.m_SelectMedia;
                }
                set
                {
                    if ((value != this.m_SelectMedia))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_SelectMedia);
                    }
                }
            }
            
            /// <summary>
            /// Same pattern, backed by m_SelectVideo; the cached instance lives until the property
            /// is set to null.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public SelectVideo SelectVideo
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_SelectVideo = Create__Instance__(this.m_SelectVideo);
                    return this.m_SelectVideo;
                }
                set
                {
                    if ((value != this.m_SelectVideo))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_SelectVideo);
                    }
                }
            }
            
            /// <summary>
            /// Same pattern, backed by m_wndDescription.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndDescription wndDescription
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_wndDescription = Create__Instance__(this.m_wndDescription);
                    return this.m_wndDescription;
                }
                set
                {
                    if ((value != this.m_wndDescription))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_wndDescription);
                    }
                }
            }
            
            /// <summary>
            /// Same pattern, backed by m_wndKluchik.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndKluchik wndKluchik
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_wndKluchik = Create__Instance__(this.m_wndKluchik);
                    return this.m_wndKluchik;
                }
                set
                {
                    if ((value != this.m_wndKluchik))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_wndKluchik);
                    }
                }
            }
            
            /// <summary>
            /// Same pattern, backed by m_wndMessage; repeated reads return one shared window rather
            /// than a new one for each read.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndMessage wndMessage
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_wndMessage = Create__Instance__(this.m_wndMessage);
                    return this.m_wndMessage;
                }
                set
                {
                    if ((value != this.m_wndMessage))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_wndMessage);
                    }
                }
            }
            
            /// <summary>
            /// Same pattern, backed by m_wndPassword.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndPassword wndPassword
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_wndPassword = Create__Instance__(this.m_wndPassword);
                    return this.m_wndPassword;
                }
                set
                {
                    if ((value != this.m_wndPassword))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_wndPassword);
                    }
                }
            }
            
            /// <summary>
            /// Same pattern, backed by m_wndSetPassword.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndSetPassword wndSetPassword
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_wndSetPassword = Create__Instance__(this.m_wndSetPassword);
                    return this.m_wndSetPassword;
                }
                set
                {
                    if ((value != this.m_wndSetPassword))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_wndSetPassword);
                    }
                }
            }
            
            /// <summary>
            /// Same pattern, backed by m_wndSettings.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndSettings wndSettings
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_wndSettings = Create__Instance__(this.m_wndSettings);
                    return this.m_wndSettings;
                }
                set
                {
                    if ((value != this.m_wndSettings))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_wndSettings);
                    }
                }
            }
            
            /// <summary>
            /// Same pattern, backed by m_wndWebSettings; setting it to null only drops the
            /// reference and leaves any shown window as it is.
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public wndWebSettings wndWebSettings
            {
                [System.Diagnostics.DebuggerHidden()]
                get
                {
                    this.m_wndWebSettings = Create__Instance__(this.m_wndWebSettings);
                    return this.m_wndWebSettings;
                }
                set
                {
                    if ((value != this.m_wndWebSettings))
                    {
                        if ((value != null))
                        {
                            throw new System.ArgumentException("Property can only be set to Nothing");
                        }
                        this.Dispose__Instance__(ref this.m_wndWebSettings);
                    }
                }
            }
        }
    }
}
