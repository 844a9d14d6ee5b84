/*
 * Hands out lazily created, per-thread objects for the application, computer, user, default form
 * instances and web service clients. Each static property reads from its own
 * ThreadSafeObjectProvider, whose thread-static field is created with new T() the first time a
 * thread asks. A second thread therefore gets its own instances, including its own form set.
 * MyForms creates the form again when its stored instance is null or disposed, and refuses to
 * create a form recursively. Assigning null to a form property disposes that form.
 */
#pragma warning disable 1591

namespace AIOrder.My
{
    using global::System;
    using global::System.ComponentModel;
    using global::System.Diagnostics;
    using global::System.Runtime.CompilerServices;
    using global::System.Threading;
    using global::Microsoft.VisualBasic;
    using global::Microsoft.VisualBasic.CompilerServices;
    
    
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "11.0.0.0")]
    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    [global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute()]
    internal sealed class MyProject
    {
        
        /// <summary>
        /// The provider objects hold no state of their own; the cached value lives in a
        /// thread-static field of the closed generic type, so each distinct T gets one value per
        /// thread.
        /// </summary>
        private static readonly MyProject.ThreadSafeObjectProvider<global::Microsoft.VisualBasic.ApplicationServices.User> m_UserObjectProvider = new MyProject.ThreadSafeObjectProvider<global::Microsoft.VisualBasic.ApplicationServices.User>();
        
        private static MyProject.ThreadSafeObjectProvider<AIOrder.My.MyProject.MyForms> m_MyFormsObjectProvider = new MyProject.ThreadSafeObjectProvider<AIOrder.My.MyProject.MyForms>();
        
        private static readonly MyProject.ThreadSafeObjectProvider<AIOrder.My.MyProject.MyWebServices> m_MyWebServicesObjectProvider = new MyProject.ThreadSafeObjectProvider<AIOrder.My.MyProject.MyWebServices>();
        
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Computer")]
        internal static global::AIOrder.My.MyComputer Computer
        {
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            get
            {
                // The first read on a thread creates a new MyComputer, and later reads on that
                // thread return the same object.
                return MyProject.m_ComputerObjectProvider.GetInstance;
            }
        }
        
        private static readonly MyProject.ThreadSafeObjectProvider<global::AIOrder.My.MyComputer> m_ComputerObjectProvider = new MyProject.ThreadSafeObjectProvider<global::AIOrder.My.MyComputer>();
        
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Application")]
        internal static global::AIOrder.My.MyApplication Application
        {
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            get
            {
                return MyProject.m_AppObjectProvider.GetInstance;
            }
        }
        
        private static readonly MyProject.ThreadSafeObjectProvider<global::AIOrder.My.MyApplication> m_AppObjectProvider = new MyProject.ThreadSafeObjectProvider<global::AIOrder.My.MyApplication>();
        
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.User")]
        internal static global::Microsoft.VisualBasic.ApplicationServices.User User
        {
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            get
            {
                return MyProject.m_UserObjectProvider.GetInstance;
            }
        }
        
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Forms")]
        internal static AIOrder.My.MyProject.MyForms Forms
        {
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            get
            {
                return MyProject.m_MyFormsObjectProvider.GetInstance;
            }
        }
        
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.WebServices")]
        internal static AIOrder.My.MyProject.MyWebServices WebServices
        {
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            get
            {
                return MyProject.m_MyWebServicesObjectProvider.GetInstance;
            }
        }
        
        /// <summary>
        /// The MyGroupCollection attribute names the create and dispose methods below for the
        /// System.Windows.Forms.Form group, under My.MyProject.Forms.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::Microsoft.VisualBasic.MyGroupCollectionAttribute("System.Windows.Forms.Form", "Create__Instance__", "Dispose__Instance__", "My.MyProject.Forms")]
        internal sealed class MyForms
        {
            
            /// <summary>
            /// Thread-static set of form types whose constructors are running on this thread, used
            /// to catch a constructor that asks for its own default instance.
            /// </summary>
            [global::System.ThreadStaticAttribute()]
            private static global::System.Collections.Hashtable m_FormBeingCreated;
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public AIOrder.AO9903B m_AO9903B;
            
            /// <summary>
            /// Returns the given instance unless it is null or disposed, in which case it builds a
            /// new T while the type is marked as being created.
            /// </summary>
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            private static T Create__Instance__<T>(T Instance) where T : global::System.Windows.Forms.Form, new()
            {
                if ((Instance == null) 
                            || Instance.IsDisposed)
                {
                    // The table is created lazily on first use on each thread, because a
                    // thread-static initializer would run on one thread only.
                    if ((MyProject.MyForms.m_FormBeingCreated != null))
                    {
                        if (MyProject.MyForms.m_FormBeingCreated.ContainsKey(typeof(T)))
                        {
                            // Example: if the AO9903B constructor reads Forms.AO9903B, the inner
                            // call still sees a null field and finds the type in the table, so it
                            // throws instead of recursing without end.
                            throw new global::System.InvalidOperationException(Utils.GetResourceString("WinForms_RecursiveFormCreate", new string[0]));
                        }
                    }
                    else
                    {
                        MyProject.MyForms.m_FormBeingCreated = new global::System.Collections.Hashtable();
                    }
                    MyProject.MyForms.m_FormBeingCreated.Add(typeof(T), null);
                    try
                    {
                        // A constructor exception thrown through new T() arrives wrapped in
                        // TargetInvocationException, which the filter below handles.
                        return new T();
                    }
                    catch (global::System.Reflection.TargetInvocationException ex) when (SetProjectError(ex) && ex.InnerException != null)
                    {
                        // The filter calls SetProjectError for every TargetInvocationException,
                        // even one without an inner exception. Only when an inner exception exists
                        // is it rethrown as InvalidOperationException carrying the inner message.
                        // Otherwise the original exception propagates.
                        throw new global::System.InvalidOperationException(Utils.GetResourceString("WinForms_SeeInnerException", new string[] {
                                        ex.InnerException.Message}), ex.InnerException);
                    }
                    finally
                    {
                        // Runs on success and failure alike, so a failed constructor does not
                        // leave the type marked and block every later attempt on this thread.
                        MyProject.MyForms.m_FormBeingCreated.Remove(typeof(T));
                    }
                }
                return Instance;
            }

            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            private void Dispose__Instance__<T>(ref T instance) where T : global::System.Windows.Forms.Form
            {
                // Callers must pass a non-null form; the AO9903B setter only gets here when the
                // stored field is non-null.
                instance.Dispose();
                instance = null;
            }
            
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public MyForms()
            {
            }
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override bool Equals(object o)
            {
                // GetObjectValue hands base.Equals a copy of a boxed value type, so the comparison
                // stays reference equality on this object.
                return base.Equals(RuntimeHelpers.GetObjectValue(o));
            }
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override int GetHashCode()
            {
                return base.GetHashCode();
            }
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            internal new global::System.Type GetType()
            {
                // Hides Object.GetType with a non-virtual method that always reports MyForms.
                return typeof(MyProject.MyForms);
            }
            
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override string ToString()
            {
                return base.ToString();
            }
            
            public AIOrder.AO9903B AO9903B
            {
                [global::System.Diagnostics.DebuggerHiddenAttribute()]
                get
                {
                    // The result is written back to the field, so a disposed form is replaced and
                    // the new one is reused on later reads from this thread.
                    this.m_AO9903B = MyProject.MyForms.Create__Instance__<AIOrder.AO9903B>(this.m_AO9903B);
                    return this.m_AO9903B;
                }
                set
                {
                    // Comparison is by reference. Assigning the current instance, or null when the
                    // field is already null, does nothing.
                    if ((value != this.m_AO9903B))
                    {
                        if ((value != null))
                        {
                            // Any other non-null form is rejected, so the field only ever holds a
                            // form this class created.
                            throw new global::System.ArgumentException("Property can only be set to Nothing");
                        }
                        // Disposes the current form and clears the field by reference; the next
                        // get creates a fresh form.
                        this.Dispose__Instance__<AIOrder.AO9903B>(ref this.m_AO9903B);
                    }
                }
            }
        }
        
        /// <summary>
        /// The same create and dispose pair is named for SOAP client proxy types, with no property
        /// prefix.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::Microsoft.VisualBasic.MyGroupCollectionAttribute("System.Web.Services.Protocols.SoapHttpClientProtocol", "Create__Instance__", "Dispose__Instance__", "")]
        internal sealed class MyWebServices
        {
            
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override bool Equals(object o)
            {
                return base.Equals(RuntimeHelpers.GetObjectValue(o));
            }
            
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override int GetHashCode()
            {
                return base.GetHashCode();
            }
            
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            internal new global::System.Type GetType()
            {
                return typeof(MyProject.MyWebServices);
            }
            
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public override string ToString()
            {
                return base.ToString();
            }
            
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            private static T Create__Instance__<T>(T instance) where T : new()
            {
                // Only null triggers a new instance; unlike the form version there is no disposed
                // check and no recursion guard.
                if ((instance == null))
                {
                    return new T();
                }
                else
                {
                    return instance;
                }
            }

            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            private void Dispose__Instance__<T>(ref T instance)
            {
                // Only clears the reference; the client object is not disposed here.
                instance = default(T);
            }
            
            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public MyWebServices()
            {
            }
        }
        
        /// <summary>
        /// Gives each thread its own T, created on demand, with no locking needed because no field
        /// is shared between threads.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
        [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
        internal sealed class ThreadSafeObjectProvider<T> where T : new()
        {
            
            /// <summary>
            /// Static in a generic class means one slot per T per thread. Two providers of the same
            /// T on one thread would return the same object.
            /// </summary>
            [global::System.ThreadStaticAttribute()]
            private static T m_ThreadStaticValue;

            internal T GetInstance
            {
                [global::System.Diagnostics.DebuggerHiddenAttribute()]
                get
                {
                    // A null check decides creation, so on any thread the first read runs new T()
                    // exactly once, as long as the constructor succeeds.
                    if ((MyProject.ThreadSafeObjectProvider<T>.m_ThreadStaticValue == null))
                    {
                        MyProject.ThreadSafeObjectProvider<T>.m_ThreadStaticValue = new T();
                    }
                    return MyProject.ThreadSafeObjectProvider<T>.m_ThreadStaticValue;
                }
            }

            [global::System.Diagnostics.DebuggerHiddenAttribute()]
            [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Never)]
            public ThreadSafeObjectProvider()
            {
            }
        }

        /// <summary>
        /// Returns true so it can sit inside an exception filter, recording the exception in
        /// ProjectData before the catch block decides how to rethrow.
        /// </summary>
        private static bool SetProjectError(global::System.Exception exception)
        {
            ProjectData.SetProjectError(exception);
            return true;
        }
    }
}
