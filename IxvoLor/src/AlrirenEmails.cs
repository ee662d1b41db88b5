/*
 * Holds the sales contact address that the terms-of-service text embeds.
 */
namespace IxvoLor
{
    public static class AlrirenEmails
    {
        public static string SalesEmail = "sales@prepaidsite.example";
    }
}
