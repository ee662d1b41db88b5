namespace IxvoLor
{
    public static class UrlReservedCharacters
    {
        /// <summary>
        /// Seven URL-reserved characters in a writable static array any caller can alter.
        /// </summary>
        public static char[] Characters = new char[] { ';', '/', '?', ':', '@', '=', '&' };
    }
}
