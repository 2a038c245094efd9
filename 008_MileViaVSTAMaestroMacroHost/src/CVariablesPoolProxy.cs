/*
 * Passes comparison and copying of variable pools on to a remote object through a local proxy
 * class. The constructor builds a RemoteObject from the contract and narrows remoteType to the
 * ancestor named as this class. CompareTo and Copy each resolve their method on that type once,
 * cache it, and invoke it with this proxy as the target.
 */
namespace MileVia.VSTA.MaestroMacroHost
{
    using MileVia.Maestro.MacroInterfaces;
    using MileVia.Shared.VariablesInterfaces;
    using Microsoft.VisualStudio.Tools.Applications;
    using System;
    using System.AddIn.Contract;
    using System.AddIn.Contract.Automation;
    using System.CodeDom.Compiler;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Reflection;
    using MethodInvoker = System.Windows.Forms.MethodInvoker;

    public class CVariablesPoolProxy : IProxy
    {
        private MemberInfo __vstaCacheCompareTo0;
        private MemberInfo __vstaCacheCopy1;

        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
        public CVariablesPoolProxy(IContract contract, TypeInfrastructureManager typeInfrastructureManager)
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
            // A null contract or manager is rejected first. The contract is then queried for its
            // remote-object view, and the RemoteObject must exist before RemoteType is set from
            // its type.
            IRemoteObjectContract remoteObjectContract = (IRemoteObjectContract) contract.QueryContract(typeof(IRemoteObjectContract).AssemblyQualifiedName);
            this.remoteType = null;
            this.RemoteObject = new RemoteObject(remoteObjectContract, typeInfrastructureManager);
            this.RemoteType = this.RemoteObject.GetType();
        }

        public enumVariablesPoolComparison CompareTo(IVariablesPoolProxy aVariablesPool, List<string> DifferenceField, List<string> ThisPoolValues, List<string> ComparedPoolValues)
        {
            // The four arguments are passed in declaration order. The lookup below needs the exact
            // types IVariablesPoolProxy and three List<string>, so a method with any other
            // parameter types is not chosen.
            object[] args = new object[] { aVariablesPool, DifferenceField, ThisPoolValues, ComparedPoolValues };
            if (this.__vstaCacheCompareTo0 == null)
            {
                this.__vstaCacheCompareTo0 = this.remoteType.GetMethod("CompareTo", BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[] { typeof(IVariablesPoolProxy), typeof(List<string>), typeof(List<string>), typeof(List<string>) }, null);
            }
            // The boxed result is unboxed to enumVariablesPoolComparison; a null result would
            // throw NullReferenceException here.
            object obj2 = ((MethodInfo) this.__vstaCacheCompareTo0).Invoke(this, args);
            return (enumVariablesPoolComparison) obj2;
        }

        public void Copy(IVariablesPoolProxy aVariablesPool)
        {
            object[] args = new object[] { aVariablesPool };
            if (this.__vstaCacheCopy1 == null)
            {
                // Resolved once per instance by name and a single IVariablesPoolProxy parameter,
                // then reused on every later Copy.
                this.__vstaCacheCopy1 = this.remoteType.GetMethod("Copy", BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[] { typeof(IVariablesPoolProxy) }, null);
            }
            ((MethodInfo) this.__vstaCacheCopy1).Invoke(this, args);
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
                // The first assignment wins. The loop walks up BaseType until the full name equals
                // this class's, so that name must appear in the type's ancestry.
                if (this.remoteType == null)
                {
                    this.remoteType = value;
                    while (string.CompareOrdinal(this.remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.CVariablesPoolProxy") != 0)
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
                // This is an explicit interface member, reachable only through an IProxy
                // reference. It reads the contract from the RemoteObject viewed as IProxy.
                return ((IProxy) this.RemoteObject).Contract;
            }
        }

        private RemoteObject remoteObject;
        private Type remoteType;
    }
}
