/*
 * A plain result holder with a success flag, message, id and text.
 */
namespace Control.Models
{
    public class Response
    {
        public bool IsSuccess { get; set; }
        public string Message { get; set; }
        public int Id { get; set; }
        public string responseText { get; set; }
    }
}
