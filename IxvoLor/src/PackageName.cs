/*
 * Three writable static strings holding reverse-domain package identifiers: a base identifier and
 * two that extend it.
 */
namespace IxvoLor
{
    public static class PackageName
    {
        public static string ComEllafenPrepaidmini = "com.ellafen.prepaidmini";
        public static string ComEllafenPrepaidminiTollsFull = "com.ellafen.prepaidmini.tolls.full";
        public static string ComEllafenPrepaidminiBpFull = "com.ellafen.prepaidmini.bp.full";
    }
}
