// STAND-IN: the System.AddIn.Contract and VSTA contract types that the add-in side (008 proxies, 009
// Maestro) and the host stand-in (stubs/MacroHost) use. Neither System.AddIn nor the VSTA runtime is
// available under Mono; these are plain in-process interfaces with only the members called.
using System;

namespace System.AddIn.Contract
{
    public interface IContract
    {
        int AcquireLifetimeToken();
        int GetRemoteHashCode();
        IContract QueryContract(string contractIdentifier);
        bool RemoteEquals(IContract contract);
        string RemoteToString();
        void RevokeLifetimeToken(int token);
    }

    public interface IServiceProviderContract : IContract
    {
        IContract QueryService(string serviceIdentifier, string serviceType);
    }

    /// <summary>One argument handed from the host to the add-in.</summary>
    public class RemoteArgument
    {
        public RemoteArgument(IContract value) { ContractValue = value; }
        public IContract ContractValue { get; private set; }
    }
}

namespace System.AddIn.Contract.Collections
{
    public interface IRemoteArgumentArrayContract : IContract
    {
        RemoteArgument GetItem(int index);
    }
}

namespace System.AddIn.Contract.Automation
{
    /// <summary>A host or add-in object reachable through the contracts.</summary>
    public interface IRemoteObjectContract : IContract
    {
    }
}

namespace Microsoft.VisualStudio.Tools.Applications.Contract
{
    using System.AddIn.Contract;
    using System.AddIn.Contract.Automation;

    public interface IEntryPointContract : IContract
    {
        void Initialize();
        void InitializeDataBindings();
        void FinishInitialization();
        IRemoteObjectContract GetEntryPointObject();
        void OnShutdown();
    }

    public interface IHostItemProviderContract : IContract
    {
        IContract GetHostObject(string primaryType, string primaryCookie);
    }

    /// <summary>Marks the class the host creates when it loads the add-in.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public sealed class EntryPointAttribute : Attribute
    {
        public EntryPointAttribute(int index) { }
    }
}
