/*
 * Sends objects as JSON over HTTP and wraps the outcome in a Reply instead of throwing. Each Send
 * overload serializes its arguments with Json.NET, writes them as the request body, reads the
 * whole response as text, unwraps it if it is a JSON string literal, and sets result to 1 with the
 * text in data. Any exception, including a timeout or an HTTP error status raised by GetResponse,
 * yields result 0 with the exception message.
 */
using System;
using System.IO;
using System.Net;
using Newtonsoft.Json;

namespace Control.Clases
{
    public class RequestWebApi
    {
        public Reply Send<T>(string url, T objectRequest, string method = "POST")
        {
            Reply response = new Reply();
            string data = string.Empty;
            try
            {
                var serializedResult = JsonConvert.SerializeObject(objectRequest);
                WebRequest request;

                request = WebRequest.Create(url);
                request.Method = method;
                request.PreAuthenticate = true;
                request.ContentType = "application/json;charset=utf-8";
                // Timeout is in milliseconds, so 10000 allows 10 seconds for GetRequestStream and
                // GetResponse.
                request.Timeout = 10000;

                // Disposing the writer closes the request stream, which has to happen before
                // GetResponse sends the request.
                using (var streamWriter = new StreamWriter(request.GetRequestStream()))
                {
                    streamWriter.Write(serializedResult);
                    streamWriter.Flush();
                }
                
                var httpResponse = (HttpWebResponse)request.GetResponse();
                using (var streamReader = new StreamReader(httpResponse.GetResponseStream()))
                {
                    data = streamReader.ReadToEnd();
                }
                // A body such as "abc" with quotes is a JSON string, and deserializing gives abc;
                // objects or arrays stay as raw JSON text.
                if (data.StartsWith("\""))
                    data = JsonConvert.DeserializeObject<string>(data);

                response.result = 1;
                response.data = data;
            }
            catch(Exception ex)
            {
                // data stays null on failure; only result and message are set.
                response.result = 0;
                response.message = ex.Message;
            }

            return response;
        }

        public Reply Send<T1, T2>(string url, T1 objectRequest1, T2 objectRequest2, string method = "POST")
        {
            Reply response = new Reply();
            string data = string.Empty;
            try
            {
                var serializedResult1 = JsonConvert.SerializeObject(objectRequest1);
                var serializedResult2 = JsonConvert.SerializeObject(objectRequest2);
                WebRequest request;

                request = WebRequest.Create(url);
                request.Method = method;
                request.PreAuthenticate = true;
                request.ContentType = "application/json;charset=utf-8";
                request.Timeout = 10000;

                using (var streamWriter = new StreamWriter(request.GetRequestStream()))
                {
                    // The two objects go as a two-element JSON array, e.g. {"a":1} and 5 become
                    // [{"a":1},5].
                    streamWriter.Write("[" + serializedResult1 + ",");
                    streamWriter.Write(serializedResult2 + "]");
                    streamWriter.Flush();
                }

                var httpResponse = (HttpWebResponse)request.GetResponse();
                using (var streamReader = new StreamReader(httpResponse.GetResponseStream()))
                {
                    data = streamReader.ReadToEnd();
                }
                if (data.StartsWith("\""))
                    data = JsonConvert.DeserializeObject<string>(data);

                response.result = 1;
                response.data = data;
            }
            catch (Exception ex)
            {
                response.result = 0;
                response.message = ex.Message;
            }

            return response;
        }
    }
}
