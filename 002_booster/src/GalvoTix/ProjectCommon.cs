[assembly: System.Reflection.AssemblyVersion(GalvoTix.ProjectCommon.ProductVersion)]

namespace GalvoTix
{
    /// <summary>
    /// ProductVersion.
    /// </summary>
    public static class ProjectCommon
    {
        /// <summary>
        /// 製品版バージョン. 
        /// </summary>
        public const string ProductVersion = "1.0.1.0";
    }
}
