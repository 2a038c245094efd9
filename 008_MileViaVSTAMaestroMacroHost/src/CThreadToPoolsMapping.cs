/*
 * Wraps a remote host object behind the IProxy interface and exposes three properties, a thread ID
 * and two variable-pool proxies, that read and write through reflection. The constructor checks
 * its arguments, asks the given contract for its remote-object contract, wraps that in a
 * RemoteObject and then fixes the reflected type once from that object's type. Each public
 * property looks up its PropertyInfo on that type on first use and caches it in a private field
 * shared by its getter and setter. It then invokes that PropertyInfo against this instance, so
 * RemoteType must be set before any property is used.
 */
using System;
using Microsoft.VisualStudio.Tools.Applications;


    namespace MileVia.VSTA.MaestroMacroHost
    {
        public class CThreadToPoolsMapping: Microsoft.VisualStudio.Tools.Applications.IProxy
        {
            /// <summary>
            /// Backing store for RemoteObject; IProxy.Contract reads through it, so the constructor
            /// must set it before Contract is used.
            /// </summary>
            private RemoteObject remoteObject = null;

            /// <summary>
            /// Type that every property lookup reflects on; it stays null until the constructor
            /// assigns RemoteType.
            /// </summary>
            private System.Type remoteType;

            internal new System.Type RemoteType
            {
                get
                {
                    return remoteType;
                }
            
                // Write-once: only an assignment made while the field is null takes effect, and
                // later ones are ignored.
                set
                {
                    if (this.remoteType == null)
                    {
                        this.remoteType = value;
                        // Walks up the BaseType chain until a type's full name matches exactly by
                        // ordinal comparison, so the stored type is that named ancestor rather
                        // than the type passed in.
                        while (String.CompareOrdinal(this.remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.CThreadToPoolsMapping")!=0)
                        {
                            this.remoteType = this.remoteType.BaseType;
                        }
                    }
                }            
            }
    
            /// <summary>
            /// Implemented explicitly and forwarded to the wrapped RemoteObject cast to IProxy;
            /// this class stores no contract of its own.
            /// </summary>
            System.AddIn.Contract.IContract Microsoft.VisualStudio.Tools.Applications.IProxy.Contract
            {
                get
                {
                    return ((Microsoft.VisualStudio.Tools.Applications.IProxy)(this.RemoteObject)).Contract;
                }
            }

            /// <summary>
            /// Throws ArgumentNullException for either null argument before any field is touched.
            /// </summary>
            [System.ComponentModel.Browsable(false)]
            [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
            public  CThreadToPoolsMapping(System.AddIn.Contract.IContract contract, TypeInfrastructureManager typeInfrastructureManager)
            {
                if (contract == null)
                {
                    throw new System.ArgumentNullException("contract");
                }

                if (typeInfrastructureManager == null)
                {
                    throw new System.ArgumentNullException("typeInfrastructureManager");
                }

                // The remote-object contract is requested by the assembly-qualified name of
                // IRemoteObjectContract and cast directly to that interface.
                System.AddIn.Contract.Automation.IRemoteObjectContract raw = ((System.AddIn.Contract.Automation.IRemoteObjectContract)(contract.QueryContract(typeof(System.AddIn.Contract.Automation.IRemoteObjectContract).AssemblyQualifiedName)));
                // Clearing the field is what lets the write-once RemoteType setter accept the
                // assignment below.
                this.remoteType = null;
                this.RemoteObject = new RemoteObject(raw, typeInfrastructureManager);
                // Must follow the RemoteObject assignment, because the type is taken from that
                // object.
                this.RemoteType = this.RemoteObject.GetType();
                
            }
            
            /// <summary>
            /// Virtual so a derived class can supply its own RemoteObject; the base accessors only
            /// read and write the field.
            /// </summary>
            [System.ComponentModel.Browsable(false)]
            [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
            protected virtual RemoteObject RemoteObject
            {
                get
                {
                    return this.remoteObject;
                }

               set
                {
                    this.remoteObject = value;
                }
            }
    
            public int ThreadID
            {
                // Looks up a public instance property named ThreadID of type int with no index
                // parameters, then reuses the cached result on later calls.
                get
                {
                    // The empty array means no index values are passed to GetValue or SetValue.
                    object[] invokeAttr = new object[0];
                    if (__vstaCacheThreadID0 == null)
                        __vstaCacheThreadID0 = this.remoteType.GetProperty("ThreadID", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, null, typeof(int), new System.Type[0], null);
                    int ret = (int)((System.Reflection.PropertyInfo)__vstaCacheThreadID0).GetValue(this, invokeAttr);
                    return ret;
                }
                // Shares its cache field with the getter, so whichever accessor runs first decides
                // which binding flags the single lookup uses.
                set
                {
                    object[] invokeAttr = new object[0];
                    if (__vstaCacheThreadID0 == null)
                        __vstaCacheThreadID0 = this.remoteType.GetProperty("ThreadID", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, null, typeof(int), new System.Type[0], null);
                    ((System.Reflection.PropertyInfo)__vstaCacheThreadID0).SetValue(this, value, invokeAttr);
                }
            }                    
                        
            /// <summary>
            /// Same lazy lookup and invoke pattern as ThreadID, but the value is cast to
            /// CVariablesPoolProxy.
            /// </summary>
            public CVariablesPoolProxy LocalVarPool
            {
                get
                {
                    object[] invokeAttr = new object[0];
                    if (__vstaCacheLocalVarPool1 == null)
                        __vstaCacheLocalVarPool1 = this.remoteType.GetProperty("LocalVarPool", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, null, typeof(CVariablesPoolProxy), new System.Type[0], null);
                    CVariablesPoolProxy ret = (CVariablesPoolProxy)((System.Reflection.PropertyInfo)__vstaCacheLocalVarPool1).GetValue(this, invokeAttr);
                    return ret;
                }
                set
                {
                    object[] invokeAttr = new object[0];
                    if (__vstaCacheLocalVarPool1 == null)
                        __vstaCacheLocalVarPool1 = this.remoteType.GetProperty("LocalVarPool", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, null, typeof(CVariablesPoolProxy), new System.Type[0], null);
                    ((System.Reflection.PropertyInfo)__vstaCacheLocalVarPool1).SetValue(this, value, invokeAttr);
                }
            }                    
                        
            /// <summary>
            /// Same as LocalVarPool, with its own cache field.
            /// </summary>
            public CVariablesPoolProxy ParmVarPool
            {
                get
                {
                    object[] invokeAttr = new object[0];
                    if (__vstaCacheParmVarPool2 == null)
                        __vstaCacheParmVarPool2 = this.remoteType.GetProperty("ParmVarPool", System.Reflection.BindingFlags.GetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, null, typeof(CVariablesPoolProxy), new System.Type[0], null);
                    CVariablesPoolProxy ret = (CVariablesPoolProxy)((System.Reflection.PropertyInfo)__vstaCacheParmVarPool2).GetValue(this, invokeAttr);
                    return ret;
                }
                set
                {
                    object[] invokeAttr = new object[0];
                    if (__vstaCacheParmVarPool2 == null)
                        __vstaCacheParmVarPool2 = this.remoteType.GetProperty("ParmVarPool", System.Reflection.BindingFlags.SetProperty | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.Public, null, typeof(CVariablesPoolProxy), new System.Type[0], null);
                    ((System.Reflection.PropertyInfo)__vstaCacheParmVarPool2).SetValue(this, value, invokeAttr);
                }
            }                    
                        
            
            /// <summary>
            /// Each cache is null until first lookup, stored as MemberInfo and cast back to
            /// PropertyInfo at every use.
            /// </summary>
            private System.Reflection.MemberInfo __vstaCacheThreadID0 = null;        
            private System.Reflection.MemberInfo __vstaCacheLocalVarPool1 = null;        
            private System.Reflection.MemberInfo __vstaCacheParmVarPool2 = null;        
                
        }
    
    }
