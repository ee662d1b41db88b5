/*
 * Holds an integer status, an error message and a string data payload.
 */
namespace IxvoLor
{
    public class TerminalInformationResponse
    {
        public int Status { get; set; }
        public string ErrorMessage { get; set; }
        public string Data { get; set; }
    }
}
