/*
 * Exposes a remote collection as a local enumerable that is also its own enumerator.
 * GetEnumerator, MoveNext, Reset and Current are passed on to members looked up on remoteType. The
 * constructor builds the RemoteObject and narrows remoteType first; each member is then resolved
 * once, cached in its field, and invoked with this proxy as the target. Callers follow the usual
 * enumerator order: MoveNext before each read of Current, and Reset to start over.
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

    public class Collection : IProxy, System.Collections.IEnumerable, System.Collections.IEnumerator
    {
        /// <summary>
        /// One cache per forwarded member. Each stays null until that member is first used.
        /// </summary>
        private MemberInfo __vstaCacheGetEnumerator0;
        private MemberInfo __vstaCacheMoveNext1;
        private MemberInfo __vstaCacheReset2;
        private MemberInfo __vstaCacheCurrent3;

        [EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
        public Collection(IContract contract, TypeInfrastructureManager typeInfrastructureManager)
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
            IRemoteObjectContract remoteObjectContract = (IRemoteObjectContract) contract.QueryContract(typeof(IRemoteObjectContract).AssemblyQualifiedName);
            // Cleared so that the RemoteType setter, which ignores assignments once the field is
            // set, accepts the type of the new RemoteObject.
            this.remoteType = null;
            this.RemoteObject = new RemoteObject(remoteObjectContract, typeInfrastructureManager);
            this.RemoteType = this.RemoteObject.GetType();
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
                if (this.remoteType == null)
                {
                    this.remoteType = value;
                    // Climbs the base types until one's full name matches exactly under ordinal
                    // comparison. The walk needs that name somewhere up the hierarchy.
                    while (string.CompareOrdinal(this.remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.Collection") != 0)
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

        public object Current
        {
            get
            {
                object[] args = new object[0];
                if (this.__vstaCacheCurrent3 == null)
                {
                    // The property is matched by name, an object return type and no index
                    // parameters. An indexer or a differently typed Current is therefore not
                    // picked up.
                    this.__vstaCacheCurrent3 = this.remoteType.GetProperty("Current", BindingFlags.Instance | BindingFlags.Public | BindingFlags.GetProperty, null, typeof(object), new Type[0], null);
                }
                // No index arguments are passed, matching the empty parameter list used in the
                // lookup.
                object obj2 = ((PropertyInfo) this.__vstaCacheCurrent3).GetValue(this, args);
                return obj2;
            }
        }

        private RemoteObject remoteObject;
        private Type remoteType;

        public System.Collections.IEnumerator GetEnumerator()
        {
            object[] args = new object[0];
            if (this.__vstaCacheGetEnumerator0 == null)
            {
                this.__vstaCacheGetEnumerator0 = this.remoteType.GetMethod("GetEnumerator", BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[0], null);
            }
            // The result is whatever enumerator the invoked GetEnumerator returns, not necessarily
            // this instance. A foreach over Collection therefore walks that enumerator.
            System.Collections.IEnumerator enumerator = (System.Collections.IEnumerator) ((MethodInfo) this.__vstaCacheGetEnumerator0).Invoke(this, args);
            return enumerator;
        }

        public bool MoveNext()
        {
            object[] args = new object[0];
            if (this.__vstaCacheMoveNext1 == null)
            {
                this.__vstaCacheMoveNext1 = this.remoteType.GetMethod("MoveNext", BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[0], null);
            }
            // The boxed result is unboxed to bool; true means Current now holds an element.
            bool flag2 = (bool) ((MethodInfo) this.__vstaCacheMoveNext1).Invoke(this, args);
            return flag2;
        }

        public void Reset()
        {
            object[] args = new object[0];
            if (this.__vstaCacheReset2 == null)
            {
                this.__vstaCacheReset2 = this.remoteType.GetMethod("Reset", BindingFlags.Instance | BindingFlags.Public | BindingFlags.InvokeMethod, null, new Type[0], null);
            }
            ((MethodInfo) this.__vstaCacheReset2).Invoke(this, args);
        }
    }
}
