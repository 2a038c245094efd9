/*
 * Provides host-side proxy classes that let macro code reach three objects exposed across an
 * add-in contract boundary: a window handle source, an accessory record with dimensions and
 * clearance flags, and a logging server. Each proxy's constructor pulls an IRemoteObjectContract
 * out of the supplied contract and wraps it in a RemoteObject. It then records a reflection type,
 * found by walking that object's type chain up to the type bearing the proxy's own full name.
 * Every member looks up the matching property or method on that type by name and signature, caches
 * the MemberInfo on first use and invokes it against the proxy instance. The constructor must
 * therefore finish setting that type before any member is used.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualStudio.Tools.Applications;
using System.AddIn.Contract;
using System.AddIn.Contract.Automation;
using System.Reflection;

namespace MileVia.VSTA.MaestroMacroHost
{
    /// <summary>
    /// Wraps a remote window so that macros receive an IWin32Window. Its Handle is read remotely,
    /// which lets the wrapper be passed wherever Windows Forms accepts an owner window, for example
    /// as the owner argument of a dialog's ShowDialog.
    /// </summary>
    public class WindowWrapper : Microsoft.VisualStudio.Tools.Applications.IProxy, System.Windows.Forms.IWin32Window
    {

        /// <summary>
        /// Backing store for the RemoteObject property. It is assigned once in the constructor, and
        /// the explicit Contract property reads it through that property.
        /// </summary>
        private RemoteObject _remoteObject;

        /// <summary>
        /// Reflection type used for every member lookup in this proxy. The constructor sets it to
        /// null just before assigning RemoteType, so the write-once setter accepts that first
        /// value.
        /// </summary>
        private System.Type remoteType;
        internal System.Type RemoteType
        {
            get { return remoteType; }
            set
            {
                // Only the first assignment takes effect. While a type is held, later writes are
                // silently ignored, so the lookup type cannot change after construction.
                if ((remoteType == null))
                {
                    // Start from the supplied type, then climb BaseType until the full name equals
                    // this proxy class's name. The comparison is ordinal, so case and culture play
                    // no part. A type two levels below the match takes two iterations. The chain
                    // must contain that name; otherwise the climb passes System.Object to null and
                    // reading FullName throws.
                    remoteType = value;

                    // Walk up the hierarchy to the proxy type.
                    while (string.CompareOrdinal(remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.WindowWrapper") != 0)
                    {
                        remoteType = remoteType.BaseType;
                    }
                }
            }
        }

        /// <summary>
        /// Hands out the contract of the wrapped RemoteObject, not the one passed to the
        /// constructor, by casting it to IProxy. The cast requires the wrapped object to implement
        /// that interface.
        /// </summary>
        System.AddIn.Contract.IContract Microsoft.VisualStudio.Tools.Applications.IProxy.Contract
        {
            get { return ((Microsoft.VisualStudio.Tools.Applications.IProxy)RemoteObject).Contract; }
        }

        /// <summary>
        /// Hidden from IntelliSense and from designers. Builds the proxy from a contract and a type
        /// manager, and a null for either throws ArgumentNullException before any remote object is
        /// created.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public WindowWrapper(System.AddIn.Contract.IContract contract, Microsoft.VisualStudio.Tools.Applications.TypeInfrastructureManager typeInfrastructureManager)
        {
            _remoteObject = null;
            if ((contract == null))
            {
                throw new System.ArgumentNullException("contract");
            }


            if ((typeInfrastructureManager == null))
            {
                throw new System.ArgumentNullException("typeInfrastructureManager");
            }


            // Asks the contract for the remote-object interface by its assembly-qualified type
            // name. The explicit cast throws InvalidCastException if the returned contract does
            // not implement IRemoteObjectContract.
            System.AddIn.Contract.Automation.IRemoteObjectContract remoteObject = ((System.AddIn.Contract.Automation.IRemoteObjectContract)(contract.QueryContract(typeof(System.AddIn.Contract.Automation.IRemoteObjectContract).AssemblyQualifiedName)));


            // Clearing the type here is what lets the write-once RemoteType setter below accept a
            // value.
            this.remoteType = null;
            // Assigned through the virtual property, so a derived proxy that overrides
            // RemoteObject receives this value in its own setter.
            this.RemoteObject = new RemoteObject(remoteObject, typeInfrastructureManager);

            // Walks the new RemoteObject's type chain up to the WindowWrapper name. This must come
            // before any Handle read, since Handle resolves its property on remoteType.
            this.RemoteType = this.RemoteObject.GetType();
        }
        #region "Fields"

        /// <summary>
        /// Holds the Handle PropertyInfo after its first lookup. Null means the lookup has not run
        /// yet, so each instance pays for reflection only once.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheHandle0;

        #endregion
        #region "Methods"

        /// <summary>
        /// Exposes the wrapped remote object to this class and to derived proxies, and is hidden
        /// from editors and property grids. The virtual getter is what the Contract property and
        /// the constructor's type walk read.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        protected virtual RemoteObject RemoteObject
        {
            get { return _remoteObject; }
            set { _remoteObject = value; }
        }
        #endregion
        #region "Properties"

        /// <summary>
        /// Satisfies IWin32Window. A read resolves the public instance property named Handle that
        /// returns IntPtr and takes no index, then calls it on this proxy.
        /// </summary>
        public System.IntPtr Handle
        {
            get
            {
                // Type: System.IntPtr
                object[] vstaArguments = new object[0];
                // Lazy lookup: the first read fills the cache and every later read skips straight
                // to GetValue.
                if ((__vstaCacheHandle0 == null))
                {
                    __vstaCacheHandle0 = this.remoteType.GetProperty("Handle", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(System.IntPtr), new Type[0], null);
                }
                // GetValue returns a boxed IntPtr that the cast unboxes. The empty argument array
                // matches the empty index-type list used in the lookup.
                System.IntPtr vstaResult = ((System.IntPtr)(((System.Reflection.PropertyInfo)(__vstaCacheHandle0)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

        }
        #endregion

    }

    /// <summary>
    /// Proxy for an accessory record: identity strings, a type enumeration, three float dimensions,
    /// four clearance flags and four float skirt values. Each of these is read or written through
    /// reflection on the remote type, using the same cache-then-invoke pattern as WindowWrapper.
    /// </summary>
    public class clsAccessory : Microsoft.VisualStudio.Tools.Applications.IProxy
    {
        /// <summary>
        /// Backing store for RemoteObject, set once by the constructor.
        /// </summary>
        private RemoteObject _remoteObject;
        /// <summary>
        /// Lookup type for all seventeen properties. It stays null until the constructor's
        /// write-once assignment.
        /// </summary>
        private System.Type remoteType;
        internal System.Type RemoteType
        {
            get { return remoteType; }
            set
            {
                // Write-once guard: once a type is held, further assignments are ignored.
                if ((remoteType == null))
                {
                    // Climb from the given type to the one whose full name is the clsAccessory
                    // proxy name, compared ordinally. The chain must contain that name or the walk
                    // reaches null and throws.
                    remoteType = value;

                    // Walk up the hierarchy to the proxy type.
                    while (string.CompareOrdinal(remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.clsAccessory") != 0)
                    {
                        remoteType = remoteType.BaseType;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the wrapped RemoteObject's own contract through its IProxy implementation, not
        /// the contract given to the constructor.
        /// </summary>
        System.AddIn.Contract.IContract Microsoft.VisualStudio.Tools.Applications.IProxy.Contract
        {
            get { return ((Microsoft.VisualStudio.Tools.Applications.IProxy)RemoteObject).Contract; }
        }

        /// <summary>
        /// Hidden from editors. Both arguments are required; a null for either throws
        /// ArgumentNullException before any remote object is built.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public clsAccessory(System.AddIn.Contract.IContract contract, Microsoft.VisualStudio.Tools.Applications.TypeInfrastructureManager typeInfrastructureManager)
        {
            _remoteObject = null;
            if ((contract == null))
            {
                throw new System.ArgumentNullException("contract");
            }


            if ((typeInfrastructureManager == null))
            {
                throw new System.ArgumentNullException("typeInfrastructureManager");
            }


            // Obtains the remote-object view of the contract by assembly-qualified name. The cast
            // fails with InvalidCastException if the result is of another type.
            System.AddIn.Contract.Automation.IRemoteObjectContract remoteObject = ((System.AddIn.Contract.Automation.IRemoteObjectContract)(contract.QueryContract(typeof(System.AddIn.Contract.Automation.IRemoteObjectContract).AssemblyQualifiedName)));


            // Resetting the type to null lets the RemoteType setter below take its first value.
            this.remoteType = null;
            // Goes through the virtual setter, so an override in a derived proxy sees the new
            // RemoteObject.
            this.RemoteObject = new RemoteObject(remoteObject, typeInfrastructureManager);

            // Must run before any property access, because every accessor resolves its
            // PropertyInfo on remoteType.
            this.RemoteType = this.RemoteObject.GetType();
        }
        #region "Fields"

        /// <summary>
        /// Each of these seventeen fields caches the PropertyInfo for one property below. It is
        /// shared by that property's getter and setter and stays null until either is first used.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheAccessoryID1;

        private System.Reflection.MemberInfo __vstaCacheAccessoryType2;

        private System.Reflection.MemberInfo __vstaCacheAccessoryName3;

        private System.Reflection.MemberInfo __vstaCacheAccessoryDescription4;

        private System.Reflection.MemberInfo __vstaCacheManufacturer5;

        private System.Reflection.MemberInfo __vstaCachePartNumber6;

        private System.Reflection.MemberInfo __vstaCacheWidth7;

        private System.Reflection.MemberInfo __vstaCacheLength8;

        private System.Reflection.MemberInfo __vstaCacheHeight9;

        private System.Reflection.MemberInfo __vstaCacheLeftClearanceNeeded10;

        private System.Reflection.MemberInfo __vstaCacheRightClearanceNeeded11;

        private System.Reflection.MemberInfo __vstaCacheTopClearanceNeeded12;

        private System.Reflection.MemberInfo __vstaCacheBottomClearanceNeeded13;

        private System.Reflection.MemberInfo __vstaCacheLeftSkirt14;

        private System.Reflection.MemberInfo __vstaCacheRightSkirt15;

        private System.Reflection.MemberInfo __vstaCacheFrontSkirt16;

        private System.Reflection.MemberInfo __vstaCacheRearSkirt17;

        #endregion
        #region "Methods"

        /// <summary>
        /// Gives this class and derived proxies access to the wrapped remote object, hidden from
        /// editors and property grids.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        protected virtual RemoteObject RemoteObject
        {
            get { return _remoteObject; }
            set { _remoteObject = value; }
        }
        #endregion
        #region "Properties"

        /// <summary>
        /// Remote string property. The getter uses a reference cast, so a null coming back from the
        /// remote side is returned as null.
        /// </summary>
        public string AccessoryID
        {
            get
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                // Whichever accessor runs first fills the shared cache. The getter's lookup passes
                // GetProperty and the setter's passes SetProperty, but after the first call the
                // other accessor reuses the same PropertyInfo.
                if ((__vstaCacheAccessoryID1 == null))
                {
                    __vstaCacheAccessoryID1 = this.remoteType.GetProperty("AccessoryID", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                // Invokes the cached property on this proxy with no index arguments. The string
                // cast throws InvalidCastException if a non-string comes back.
                string vstaResult = ((string)(((System.Reflection.PropertyInfo)(__vstaCacheAccessoryID1)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            // Passes value to SetValue on this proxy with an empty index array, resolving the
            // property first if the getter has not already done so.
            set
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCacheAccessoryID1 == null))
                {
                    __vstaCacheAccessoryID1 = this.remoteType.GetProperty("AccessoryID", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheAccessoryID1)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote enumeration property typed as enumAccessoryType. It resolves and caches its
        /// PropertyInfo exactly as the string properties do.
        /// </summary>
        public MileVia.Maestro.MacroInterfaces.enumAccessoryType AccessoryType
        {
            get
            {
                // Type: MileVia.Maestro.MacroInterfaces.enumAccessoryType
                object[] vstaArguments = new object[0];
                if ((__vstaCacheAccessoryType2 == null))
                {
                    __vstaCacheAccessoryType2 = this.remoteType.GetProperty("AccessoryType", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(MileVia.Maestro.MacroInterfaces.enumAccessoryType), new Type[0], null);
                }
                // Unboxes the remote result into enumAccessoryType. A null result would make this
                // unboxing throw NullReferenceException.
                MileVia.Maestro.MacroInterfaces.enumAccessoryType vstaResult = ((MileVia.Maestro.MacroInterfaces.enumAccessoryType)(((System.Reflection.PropertyInfo)(__vstaCacheAccessoryType2)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            // The enum value is boxed when handed to SetValue, and the shared cache is filled here
            // if no read has happened yet.
            set
            {
                // Type: MileVia.Maestro.MacroInterfaces.enumAccessoryType
                object[] vstaArguments = new object[0];
                if ((__vstaCacheAccessoryType2 == null))
                {
                    __vstaCacheAccessoryType2 = this.remoteType.GetProperty("AccessoryType", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(MileVia.Maestro.MacroInterfaces.enumAccessoryType), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheAccessoryType2)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote string property for the name, with the same null-passing reference cast as
        /// AccessoryID.
        /// </summary>
        public string AccessoryName
        {
            get
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCacheAccessoryName3 == null))
                {
                    __vstaCacheAccessoryName3 = this.remoteType.GetProperty("AccessoryName", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                string vstaResult = ((string)(((System.Reflection.PropertyInfo)(__vstaCacheAccessoryName3)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            // Writes the name through the cached PropertyInfo, filling the cache first if needed.
            set
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCacheAccessoryName3 == null))
                {
                    __vstaCacheAccessoryName3 = this.remoteType.GetProperty("AccessoryName", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheAccessoryName3)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote string property for the description, resolved once per instance and invoked on
        /// this proxy.
        /// </summary>
        public string AccessoryDescription
        {
            get
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCacheAccessoryDescription4 == null))
                {
                    __vstaCacheAccessoryDescription4 = this.remoteType.GetProperty("AccessoryDescription", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                string vstaResult = ((string)(((System.Reflection.PropertyInfo)(__vstaCacheAccessoryDescription4)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            // Setter shares its cache field with the getter above, so only the first of the two
            // pays for the lookup.
            set
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCacheAccessoryDescription4 == null))
                {
                    __vstaCacheAccessoryDescription4 = this.remoteType.GetProperty("AccessoryDescription", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheAccessoryDescription4)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote string property for the manufacturer, following the same lazy lookup and
        /// reference cast.
        /// </summary>
        public string Manufacturer
        {
            get
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCacheManufacturer5 == null))
                {
                    __vstaCacheManufacturer5 = this.remoteType.GetProperty("Manufacturer", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                string vstaResult = ((string)(((System.Reflection.PropertyInfo)(__vstaCacheManufacturer5)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCacheManufacturer5 == null))
                {
                    __vstaCacheManufacturer5 = this.remoteType.GetProperty("Manufacturer", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheManufacturer5)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote string property for the part number, cached and invoked like the other string
        /// members.
        /// </summary>
        public string PartNumber
        {
            get
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCachePartNumber6 == null))
                {
                    __vstaCachePartNumber6 = this.remoteType.GetProperty("PartNumber", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                string vstaResult = ((string)(((System.Reflection.PropertyInfo)(__vstaCachePartNumber6)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.String
                object[] vstaArguments = new object[0];
                if ((__vstaCachePartNumber6 == null))
                {
                    __vstaCachePartNumber6 = this.remoteType.GetProperty("PartNumber", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(string), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCachePartNumber6)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote float property. The lookup asks for a property returning Single exactly, and the
        /// cast unboxes, which succeeds only for a boxed Single; a boxed Double would throw
        /// InvalidCastException.
        /// </summary>
        public float Width
        {
            get
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheWidth7 == null))
                {
                    __vstaCacheWidth7 = this.remoteType.GetProperty("Width", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                float vstaResult = ((float)(((System.Reflection.PropertyInfo)(__vstaCacheWidth7)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            // The float is boxed as Single for SetValue, which matches the property type the
            // lookup requested.
            set
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheWidth7 == null))
                {
                    __vstaCacheWidth7 = this.remoteType.GetProperty("Width", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheWidth7)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote float property for length, with the same exact-Single unboxing on read as Width.
        /// </summary>
        public float Length
        {
            get
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheLength8 == null))
                {
                    __vstaCacheLength8 = this.remoteType.GetProperty("Length", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                float vstaResult = ((float)(((System.Reflection.PropertyInfo)(__vstaCacheLength8)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheLength8 == null))
                {
                    __vstaCacheLength8 = this.remoteType.GetProperty("Length", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheLength8)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote float property for height, resolved and cached per instance like Width and
        /// Length.
        /// </summary>
        public float Height
        {
            get
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheHeight9 == null))
                {
                    __vstaCacheHeight9 = this.remoteType.GetProperty("Height", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                float vstaResult = ((float)(((System.Reflection.PropertyInfo)(__vstaCacheHeight9)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheHeight9 == null))
                {
                    __vstaCacheHeight9 = this.remoteType.GetProperty("Height", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheHeight9)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote bool property. The getter unboxes the result, so a null returned through GetValue
        /// would throw NullReferenceException rather than yield false.
        /// </summary>
        public bool LeftClearanceNeeded
        {
            get
            {
                // Type: System.Boolean
                object[] vstaArguments = new object[0];
                if ((__vstaCacheLeftClearanceNeeded10 == null))
                {
                    __vstaCacheLeftClearanceNeeded10 = this.remoteType.GetProperty("LeftClearanceNeeded", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(bool), new Type[0], null);
                }
                bool vstaResult = ((bool)(((System.Reflection.PropertyInfo)(__vstaCacheLeftClearanceNeeded10)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            // Boxes the flag for SetValue and reuses the PropertyInfo cached by whichever accessor
            // ran first.
            set
            {
                // Type: System.Boolean
                object[] vstaArguments = new object[0];
                if ((__vstaCacheLeftClearanceNeeded10 == null))
                {
                    __vstaCacheLeftClearanceNeeded10 = this.remoteType.GetProperty("LeftClearanceNeeded", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(bool), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheLeftClearanceNeeded10)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote bool flag for the right side, read and written like LeftClearanceNeeded.
        /// </summary>
        public bool RightClearanceNeeded
        {
            get
            {
                // Type: System.Boolean
                object[] vstaArguments = new object[0];
                if ((__vstaCacheRightClearanceNeeded11 == null))
                {
                    __vstaCacheRightClearanceNeeded11 = this.remoteType.GetProperty("RightClearanceNeeded", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(bool), new Type[0], null);
                }
                bool vstaResult = ((bool)(((System.Reflection.PropertyInfo)(__vstaCacheRightClearanceNeeded11)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.Boolean
                object[] vstaArguments = new object[0];
                if ((__vstaCacheRightClearanceNeeded11 == null))
                {
                    __vstaCacheRightClearanceNeeded11 = this.remoteType.GetProperty("RightClearanceNeeded", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(bool), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheRightClearanceNeeded11)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote bool flag for the top, using its own cache field so lookups for different flags
        /// never mix.
        /// </summary>
        public bool TopClearanceNeeded
        {
            get
            {
                // Type: System.Boolean
                object[] vstaArguments = new object[0];
                if ((__vstaCacheTopClearanceNeeded12 == null))
                {
                    __vstaCacheTopClearanceNeeded12 = this.remoteType.GetProperty("TopClearanceNeeded", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(bool), new Type[0], null);
                }
                bool vstaResult = ((bool)(((System.Reflection.PropertyInfo)(__vstaCacheTopClearanceNeeded12)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.Boolean
                object[] vstaArguments = new object[0];
                if ((__vstaCacheTopClearanceNeeded12 == null))
                {
                    __vstaCacheTopClearanceNeeded12 = this.remoteType.GetProperty("TopClearanceNeeded", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(bool), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheTopClearanceNeeded12)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote bool flag for the bottom, the last of the four clearance flags.
        /// </summary>
        public bool BottomClearanceNeeded
        {
            get
            {
                // Type: System.Boolean
                object[] vstaArguments = new object[0];
                if ((__vstaCacheBottomClearanceNeeded13 == null))
                {
                    __vstaCacheBottomClearanceNeeded13 = this.remoteType.GetProperty("BottomClearanceNeeded", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(bool), new Type[0], null);
                }
                bool vstaResult = ((bool)(((System.Reflection.PropertyInfo)(__vstaCacheBottomClearanceNeeded13)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.Boolean
                object[] vstaArguments = new object[0];
                if ((__vstaCacheBottomClearanceNeeded13 == null))
                {
                    __vstaCacheBottomClearanceNeeded13 = this.remoteType.GetProperty("BottomClearanceNeeded", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(bool), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheBottomClearanceNeeded13)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote float property for the left skirt, with the exact-Single unboxing that all float
        /// members here share.
        /// </summary>
        public float LeftSkirt
        {
            get
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheLeftSkirt14 == null))
                {
                    __vstaCacheLeftSkirt14 = this.remoteType.GetProperty("LeftSkirt", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                float vstaResult = ((float)(((System.Reflection.PropertyInfo)(__vstaCacheLeftSkirt14)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheLeftSkirt14 == null))
                {
                    __vstaCacheLeftSkirt14 = this.remoteType.GetProperty("LeftSkirt", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheLeftSkirt14)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote float property for the right skirt, cached in its own field and invoked on this
        /// proxy.
        /// </summary>
        public float RightSkirt
        {
            get
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheRightSkirt15 == null))
                {
                    __vstaCacheRightSkirt15 = this.remoteType.GetProperty("RightSkirt", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                float vstaResult = ((float)(((System.Reflection.PropertyInfo)(__vstaCacheRightSkirt15)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheRightSkirt15 == null))
                {
                    __vstaCacheRightSkirt15 = this.remoteType.GetProperty("RightSkirt", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheRightSkirt15)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote float property for the front skirt, following the same lazy resolve-then-invoke
        /// pattern.
        /// </summary>
        public float FrontSkirt
        {
            get
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheFrontSkirt16 == null))
                {
                    __vstaCacheFrontSkirt16 = this.remoteType.GetProperty("FrontSkirt", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                float vstaResult = ((float)(((System.Reflection.PropertyInfo)(__vstaCacheFrontSkirt16)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            set
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheFrontSkirt16 == null))
                {
                    __vstaCacheFrontSkirt16 = this.remoteType.GetProperty("FrontSkirt", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheFrontSkirt16)).SetValue(this, value, vstaArguments);
            }
        }

        /// <summary>
        /// Remote float property for the rear skirt, the last of the seventeen accessor pairs in
        /// this class.
        /// </summary>
        public float RearSkirt
        {
            get
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheRearSkirt17 == null))
                {
                    __vstaCacheRearSkirt17 = this.remoteType.GetProperty("RearSkirt", (BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                float vstaResult = ((float)(((System.Reflection.PropertyInfo)(__vstaCacheRearSkirt17)).GetValue(this, vstaArguments)));
                return vstaResult;
            }

            // Like every setter here, this one boxes the value and writes it through reflection on
            // this proxy, never through a typed interface.
            set
            {
                // Type: System.Single
                object[] vstaArguments = new object[0];
                if ((__vstaCacheRearSkirt17 == null))
                {
                    __vstaCacheRearSkirt17 = this.remoteType.GetProperty("RearSkirt", (BindingFlags.SetProperty | BindingFlags.Public | BindingFlags.Instance), null, typeof(float), new Type[0], null);
                }
                ((System.Reflection.PropertyInfo)(__vstaCacheRearSkirt17)).SetValue(this, value, vstaArguments);
            }
        }

        #endregion

    }

    /// <summary>
    /// Proxy for a logging server. Unlike the other two proxies it forwards method calls rather
    /// than property accesses, resolving each remote method by name and exact parameter types and
    /// caching the MethodInfo per instance.
    /// </summary>
    public class CLogServer : Microsoft.VisualStudio.Tools.Applications.IProxy
    {
        /// <summary>
        /// Backing store for RemoteObject, assigned once in the constructor.
        /// </summary>
        private RemoteObject _remoteObject;
        /// <summary>
        /// Lookup type for the three forwarded methods, set once by the constructor's walk.
        /// </summary>
        private System.Type remoteType;
        internal System.Type RemoteType
        {
            get { return remoteType; }
            set
            {
                // Write-once guard: a held type is never replaced.
                if ((remoteType == null))
                {
                    // Climb to the type whose full name is the CLogServer proxy name, compared
                    // ordinally. The chain must contain it or the walk reaches null and throws.
                    remoteType = value;

                    // Walk up the hierarchy to the proxy type.
                    while (string.CompareOrdinal(remoteType.FullName, "MileVia.VSTA.MaestroMacroHost.CLogServer") != 0)
                    {
                        remoteType = remoteType.BaseType;
                    }
                }
            }
        }

        /// <summary>
        /// Forwards to the wrapped RemoteObject's own contract through its IProxy implementation.
        /// </summary>
        System.AddIn.Contract.IContract Microsoft.VisualStudio.Tools.Applications.IProxy.Contract
        {
            get { return ((Microsoft.VisualStudio.Tools.Applications.IProxy)RemoteObject).Contract; }
        }

        /// <summary>
        /// Hidden from editors. Rejects a null contract or type manager with ArgumentNullException
        /// before building anything.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        public CLogServer(System.AddIn.Contract.IContract contract, Microsoft.VisualStudio.Tools.Applications.TypeInfrastructureManager typeInfrastructureManager)
        {
            _remoteObject = null;
            if ((contract == null))
            {
                throw new System.ArgumentNullException("contract");
            }


            if ((typeInfrastructureManager == null))
            {
                throw new System.ArgumentNullException("typeInfrastructureManager");
            }


            // Pulls the remote-object interface out of the contract, with an explicit cast that
            // throws if the returned contract is of another type.
            System.AddIn.Contract.Automation.IRemoteObjectContract remoteObject = ((System.AddIn.Contract.Automation.IRemoteObjectContract)(contract.QueryContract(typeof(System.AddIn.Contract.Automation.IRemoteObjectContract).AssemblyQualifiedName)));


            // Clearing the type first lets the RemoteType setter below accept its value.
            this.remoteType = null;
            // Assigned through the virtual property so that an override in a derived proxy is
            // honoured.
            this.RemoteObject = new RemoteObject(remoteObject, typeInfrastructureManager);

            // Must precede any logging call, since each method is resolved on remoteType.
            this.RemoteType = this.RemoteObject.GetType();
        }
        #region "Fields"

        /// <summary>
        /// Caches the MethodInfo for each of the three methods below, one field per method, each
        /// null until that method's first call.
        /// </summary>
        private System.Reflection.MemberInfo __vstaCacheBeginIndent0;

        private System.Reflection.MemberInfo __vstaCacheEndIndent1;

        private System.Reflection.MemberInfo __vstaCacheLogEvent2;

        #endregion
        #region "Methods"

        /// <summary>
        /// Gives this class and derived proxies access to the wrapped remote object, hidden from
        /// editors.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.ComponentModel.Browsable(false)]
        protected virtual RemoteObject RemoteObject
        {
            get { return _remoteObject; }
            set { _remoteObject = value; }
        }

        /// <summary>
        /// Packs Heading into a one-element argument array and invokes the remote BeginIndent on
        /// this proxy. The lookup runs only on the first call for this instance.
        /// </summary>
        public void BeginIndent(string Heading)
        {
            // Type: System.Void
            object[] vstaArguments = new object[1];
            vstaArguments[0] = ((object)(Heading));
            if ((__vstaCacheBeginIndent0 == null))
            {
                // The lookup matches only a public instance method taking exactly one string, so
                // an overload with other parameter types is not chosen.
                __vstaCacheBeginIndent0 = this.remoteType.GetMethod("BeginIndent", (BindingFlags.InvokeMethod | (BindingFlags.Public | BindingFlags.Instance)), null, new Type[] {
                                typeof(string)}, null);
            }
            ((System.Reflection.MethodInfo)(__vstaCacheBeginIndent0)).Invoke(this, vstaArguments);
        }

        /// <summary>
        /// Mirrors BeginIndent for the remote EndIndent, with the same single-string signature and
        /// its own cache field.
        /// </summary>
        public void EndIndent(string Heading)
        {
            // Type: System.Void
            object[] vstaArguments = new object[1];
            vstaArguments[0] = ((object)(Heading));
            if ((__vstaCacheEndIndent1 == null))
            {
                // Resolves EndIndent(string) once per instance, the same way BeginIndent is
                // resolved.
                __vstaCacheEndIndent1 = this.remoteType.GetMethod("EndIndent", (BindingFlags.InvokeMethod | (BindingFlags.Public | BindingFlags.Instance)), null, new Type[] {
                                typeof(string)}, null);
            }
            ((System.Reflection.MethodInfo)(__vstaCacheEndIndent1)).Invoke(this, vstaArguments);
        }

        /// <summary>
        /// Arguments go in declaration order, EventSourc at index 0 and EventDetails at index 1,
        /// matching the (string, string) signature the lookup requests. For example,
        /// LogEvent("Import", "done") builds the array {"Import", "done"} before invoking.
        /// </summary>
        public void LogEvent(string EventSourc, string EventDetails)
        {
            // Type: System.Void
            object[] vstaArguments = new object[2];
            vstaArguments[0] = ((object)(EventSourc));
            vstaArguments[1] = ((object)(EventDetails));
            if ((__vstaCacheLogEvent2 == null))
            {
                // Requires a public instance LogEvent taking two strings in that order, so a
                // method with a different parameter list is not matched.
                __vstaCacheLogEvent2 = this.remoteType.GetMethod("LogEvent", (BindingFlags.InvokeMethod | (BindingFlags.Public | BindingFlags.Instance)), null, new Type[] {
                                typeof(string),
                                typeof(string)}, null);
            }
            ((System.Reflection.MethodInfo)(__vstaCacheLogEvent2)).Invoke(this, vstaArguments);
        }
        #endregion
    }
}
