namespace MileVia.VSTA.MaestroMacroHost {
    
    /// <summary>
    /// Error numbers that callers pass to Application.RaiseErrorFromVSTA by category. Workflow is the
    /// general number the macros use for a failed workflow step (-9999).
    /// </summary>
    public static class ExceptionCategories {
        
        public const int Workflow = -9999;
    }
}
