#pragma warning disable CS1591, CS0108, CS0114

namespace WorkMan
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.CustomMarshalers;
    using System.Runtime.CompilerServices;
    using System.Runtime.Versioning;

    /// <summary>
    /// Selects whether a Folder or a Document Workitem is meant.
    /// <para xml:space="preserve">Values: </para>
    /// <para xml:space="preserve">wmTypeDocument = 0</para>
    /// <para xml:space="preserve">wmTypeFolder = 1</para>
    /// </summary>
    [Guid("14326FE7-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum WorkitemTypeConstants
    {
        // Constants
        wmTypeDocument,
        /// <summary>
        /// Values are implicit: wmTypeDocument is 0 and wmTypeFolder is 1. Reordering these members
        /// would change the numbers sent to the server.
        /// </summary>
        wmTypeFolder
    }
}

#pragma warning restore CS1591, CS0108, CS0114
