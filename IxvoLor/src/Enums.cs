/*
 * Declares shared enumerations. Where members carry explicit numbers, reordering leaves each value
 * unchanged; members without numbers take 0, 1, 2 and so on in declaration order.
 */
namespace IxvoLor
{
    public enum EPortInInfo
    {
        Copies,
        Invoice,
        ScannedImg,
        PhoneTitled,
        VoiceProof,
    }

    public enum EActivationStep
    {
        GeneralInfo,
        PortInInfo,
        AddressInfo,
        ReviewInfo,
    }

    public enum EAppSource
    {
        Unknown = 0,
        PpmClover = 1,
        PpmAndroid = 2,
        PpmIos = 3,
        PpmWindows = 4
    }

    public enum EGrouperStatus
    {
        Active = 1,
        Inactive = 2,
    }

    public enum DocumentType
    {
        Invoice,
        Violation,
        Ticket
    }

    public enum EToggleDemoMode
    {
        Unactivate = 0,
        Activate = 1
    }

    public enum EPromoCodeType : int
    {
        Percent = 0,
        Fixed = 1
    }

    public enum EAmountType
    {
        Percent = 0,
        Fixed = 1
    }

    /// <summary>
    /// Members are listed out of numeric order: Unknown is 4, after Credit's 3, so the default
    /// value 0 is not a named member.
    /// </summary>
    public enum EPaymentType
    {
        Unknown = 4,
        ACH = 1,
        Debit = 2,
        Credit = 3,
    }

    public enum EAccountType
    {
        /// <summary>
        /// Checking is 1 and Saving is 2, written in hex; 0 is unnamed.
        /// </summary>
        Checking = 0x1,
        Saving = 0x2,
    }

    public enum CarriersAndProductsFilters
    {
        Products,
        Carriers
    }

    public enum ESystemType
    {
        Pax,
        RenviNia,
        CloverFree,
        CloverPaid,
    }

    public enum EPrinterType
    {
        OTHER,
        SII
    }

    public enum AnimationType
    {
        Scale,
        Rotation,
        DeleteRotation
    }
}
