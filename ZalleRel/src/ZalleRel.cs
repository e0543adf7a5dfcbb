/*
 * Enumerations of the tool's operations and the database kinds it recognizes, each starting with
 * an empty or unknown default.
 */
using ZalleRel.Commands;

namespace ZalleRel {
    public enum DSDBTOperation {
        None,
        PrintHelp,
        UpdateSchema,
        Merge,
        XmlSchema,
        ApplySql,
        Identify
    }

    public enum DSDBTClass { Unknown, Lanlador, Nfpa, Ghs, Chemicals }
}
