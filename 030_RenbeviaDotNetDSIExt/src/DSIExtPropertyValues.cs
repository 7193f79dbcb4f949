namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// This class contains constants designed to increase type safety for DE properties and
    /// serve as a reference for the values.
    /// </summary>
    public static class DSIExtPropertyValues
    {
        /// <summary>
        /// Emit details of the optimization tree before any optimization has been performed.
        /// </summary>
        public const uint DSIEXT_LOG_PRE_OPTIMIZE = 0x0001;

        /// <summary>
        /// Emit details of the optimization tree after reordering has occurred.
        /// </summary>
        public const uint DSIEXT_LOG_POST_REORDER = 0x0002;

        /// <summary>
        /// Emit details of the optimization tree after the main optimization has been performed.
        /// </summary>
        public const uint DSIEXT_LOG_POST_OPTIMIZE = 0x0004;

        /// <summary>
        /// Emit details of the optimization tree after a set of optimization steps have been applied to passdown predicates.
        /// </summary>
        public const uint DSIEXT_LOG_POST_PASSDOWN = 0x0008;

        /// <summary>
        /// Emit details of the optimization tree after a set of optimization steps have been applied to de-morgan the tree.
        /// </summary>
        public const uint DSIEXT_LOG_POST_DEMORGAN = 0x0010;

        /// <summary>
        /// Emit details of the optimization tree after every phase of optimization.
        /// </summary>
        public const uint DSIEXT_LOG_ALL_STEPS = 0x001F;

        /// <summary>
        /// If supported at the Log Level, emits the optimization tree in the form of a Graphviz dot file.
        /// </summary>
        public const uint DSIEXT_LOG_DOT_GRAPH = 0x0010;
    }
}
