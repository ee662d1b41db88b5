namespace IxvoLor
{
    /// <summary>
    /// Fixed texts that the pages' markup reads with x:Static.
    /// </summary>
    public static class StringValue
    {
        public const string SelectCategory = "Select a Category";
    }
}
