namespace IxvoLor
{
    /// <summary>
    /// Response codes of the toll document inquiry, besides 0 (success), that the app tells apart.
    /// </summary>
    public enum TollMessageCodes
    {
        DocumentNotFound = 2,
        ThereAreMoreThanOneInquiryToBePerformedWithDocumentNumbersMatchingTheDocumentNumberInput = 5
    }
}
