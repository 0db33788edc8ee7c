/*
 * Carries a call's outcome: result (1 or 0 as set by RequestWebApi), untyped data, and a message;
 * the defaults are 0 and empty.
 */
namespace Control.Clases
{
    public class Reply
    {
        public int result { get; set; }
        public dynamic data { get; set; }
        public string message { get; set; }

        public Reply()
        {
            result = 0;
            message = "";
        }
    }
}
