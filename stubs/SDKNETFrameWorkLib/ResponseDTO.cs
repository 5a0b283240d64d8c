// Stand-in for the e-invoicing SDK's reply type: every SDK call answers with one of these.
namespace SDKNETFrameWorkLib.Entities
{
    public class ResponseDTO
    {
        public bool IsValid { get; set; }
        public string ResultedValue { get; set; }
        public string ErrorMessage { get; set; }
    }
}
