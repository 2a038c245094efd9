/*
 * Wraps a remote object in a local class whose methods set and read which two variable pools
 * belong to a thread ID, and clear all such entries. The constructor turns the contract into a
 * RemoteObject and fixes remoteType to the ancestor whose full name is this class's own. Each
 * public method then looks up its method on remoteType by name and exact parameter types, caches
 * the MethodInfo on first use, and invokes it with this proxy as the target. Every lookup reads
 * remoteType, so the constructor must finish before any call.
 */
namespace MileVia.VSTA.MaestroMacroHost
{
    using Microsoft.VisualStudio.Tools.Applications;
    using System;
    using System.AddIn.Contract;
    using System.AddIn.Contract.Automation;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Reflection;
    using MethodInvoker = System.Windows.Forms.MethodInvoker;

    public class CThreadToPoolsManager : IProxy
    {
        /// <summary>
        /// Per-instance reflection caches. Each stays null until its method is first called; after
        /// that the lookup is skipped.
        /// </summary>
        private MemberInfo __vstaCacheSetThreadToPoolsMapping0;
        private MemberInfo __vstaCacheGetThreadToPoolsMapping1;
        private MemberInfo __vstaCacheClearAllThreadToPoolsEntries2;

        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
        public CThreadToPoolsManager(IContract contract, TypeInfrastructureManager typeInfrastructureManager)
        {
            this.remoteObject = null;
            if (contract == null)
            {
                throw new ArgumentNullException("contract");
            }
            if (typeInfrastructureManager == null)
            {
                throw new ArgumentNullException("typeInfrastructureManager");
            }
            // QueryContract is asked for the remote-object contract by assembly-qualified name. A
            // result of any other type makes this cast throw InvalidCastException.
            IRemoteObjectContract remoteObjectContract = (IRemoteObjectContract) contract.QueryContract(typeof(IRemoteObjectContract).AssemblyQualifiedName);
            // remoteType is cleared before RemoteType is set because the setter only stores a
            // value while the field is null. RemoteObject must be assigned first, since its type
            // feeds that setter.
            this.remoteType = null;
            this.RemoteObject = new RemoteObject(remoteObjectContract, typeInfrastructureManager);
            this.RemoteType = this.RemoteObject.GetType();
        }

        public void ClearAllThreadToPoolsEntries()
        {
            object[] args = new object[0];
            if (this.__vstaCacheClearAllThreadToPoolsEntries2 == null)
            {
                // The empty Type array means only a parameterless public instance method matches.
                // With no match GetMethod returns null, and the Invoke below throws
                // NullReferenceException.
                this.__vstaCacheClearAllThreadToPoolsEntries2 = this.remoteType.GetMethod("ClearAllThreadToPoolsEntries", BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[0], null);
            }
            ((MethodInfo) this.__vstaCacheClearAllThreadToPoolsEntries2).Invoke(this, args);
        }

        public CThreadToPoolsMapping GetThreadToPoolsMapping(int threadID)
        {
            // threadID is boxed into the argument array. For thread 7 the array is { 7 }, and the
            // lookup matches it against a single int parameter.
            object[] args = new object[] { threadID };
            if (this.__vstaCacheGetThreadToPoolsMapping1 == null)
            {
                this.__vstaCacheGetThreadToPoolsMapping1 = this.remoteType.GetMethod("GetThreadToPoolsMapping", BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[] { typeof(int) }, null);
            }
            // Exceptions raised by the invoked method arrive wrapped in TargetInvocationException.
            // The result is cast to CThreadToPoolsMapping, so a null result is returned as null.
            object obj2 = ((MethodInfo) this.__vstaCacheGetThreadToPoolsMapping1).Invoke(this, args);
            return (CThreadToPoolsMapping) obj2;
        }
        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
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
        internal Type RemoteType
        {
            get
            {
                return this.remoteType;
            }
            set
            {
                // Only the first assignment counts and later ones are ignored. The loop climbs
                // BaseType until the full name matches, so the given type or one of its ancestors
                // must carry that name.
                if (this.remoteType == null)
                {
                    this.remoteType = value;
                    while (string.CompareOrdinal(this.remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.CThreadToPoolsManager") != 0)
                    {
                        this.remoteType = this.remoteType.BaseType;
                    }
                }
            }
        }

        IContract IProxy.Contract
        {
            get
            {
                return ((IProxy) this.RemoteObject).Contract;
            }
        }

        public void SetThreadToPoolsMapping(int threadID, CVariablesPoolProxy localVarPool, CVariablesPoolProxy parmVarPool)
        {
            object[] args = new object[] { threadID, localVarPool, parmVarPool };
            if (this.__vstaCacheSetThreadToPoolsMapping0 == null)
            {
                this.__vstaCacheSetThreadToPoolsMapping0 = this.remoteType.GetMethod("SetThreadToPoolsMapping", BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[] { typeof(int), typeof(CVariablesPoolProxy), typeof(CVariablesPoolProxy) }, null);
            }
            ((MethodInfo) this.__vstaCacheSetThreadToPoolsMapping0).Invoke(this, args);
        }

        private RemoteObject remoteObject;
        private Type remoteType;
    }
}
