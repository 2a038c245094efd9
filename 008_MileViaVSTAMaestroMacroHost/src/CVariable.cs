/*
 * Wraps a remote host object behind the IProxy interface in the same way as the thread-to-pools
 * proxy, but exposes no properties of its own. The constructor validates its arguments, obtains
 * the remote-object contract from the given contract, wraps it in a RemoteObject and fixes the
 * reflected type once from that object's type. Contract then forwards to the wrapped object.
 */
using System;
using Microsoft.VisualStudio.Tools.Applications;


    namespace MileVia.VSTA.MaestroMacroHost
    {
        public class CVariable: Microsoft.VisualStudio.Tools.Applications.IProxy
        {
            private RemoteObject remoteObject = null;

            private System.Type remoteType;

            internal new System.Type RemoteType
            {
                get
                {
                    return remoteType;
                }
            
                // Write-once: the assignment is ignored unless the field is still null.
                set
                {
                    if (this.remoteType == null)
                    {
                        this.remoteType = value;
                        // Climbs BaseType until the full name matches exactly, storing that
                        // ancestor instead of the type passed in.
                        while (String.CompareOrdinal(this.remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.CVariable")!=0)
                        {
                            this.remoteType = this.remoteType.BaseType;
                        }
                    }
                }            
            }
    
            System.AddIn.Contract.IContract Microsoft.VisualStudio.Tools.Applications.IProxy.Contract
            {
                get
                {
                    // Forwards to the wrapped RemoteObject, so this works only after the
                    // constructor has set it.
                    return ((Microsoft.VisualStudio.Tools.Applications.IProxy)(this.RemoteObject)).Contract;
                }
            }

            [System.ComponentModel.Browsable(false)]
            [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
            public  CVariable(System.AddIn.Contract.IContract contract, TypeInfrastructureManager typeInfrastructureManager)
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
                // IRemoteObjectContract and cast directly to it.
                System.AddIn.Contract.Automation.IRemoteObjectContract raw = ((System.AddIn.Contract.Automation.IRemoteObjectContract)(contract.QueryContract(typeof(System.AddIn.Contract.Automation.IRemoteObjectContract).AssemblyQualifiedName)));
                // Reset so the write-once setter two lines below takes the new type.
                this.remoteType = null;
                this.RemoteObject = new RemoteObject(raw, typeInfrastructureManager);
                this.RemoteType = this.RemoteObject.GetType();
                
            }
            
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
        }
    
    }
