/*
 * Carries the status, message and data fields of each licensing server JSON reply.
 */
namespace License
{
    public class Response
    {
        public string status { get; set; }
        public string status_message { get; set; }
        public string data { get; set; }
    }
}
