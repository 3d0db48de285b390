using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using GalraNo.Exchange.Client;
using GalraNo.Exchange.Client.Request;
using Newtonsoft.Json.Linq;
using Xunit;

namespace GalraNo.ExchangeClient.Tests
{
    /// <summary>The exchange's REST endpoint, played by an HttpListener on 127.0.0.1 that answers one request.</summary>
    internal sealed class FakeExchange : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly Thread thread;
        public string Path, Method, Body;

        public FakeExchange(int status, string answer)
        {
            Address = new Uri("http://127.0.0.1:" + FreePort() + "/");
            listener.Prefixes.Add(Address.ToString());
            listener.Start();
            thread = new Thread(() =>
            {
                var ctx = listener.GetContext();
                Path = ctx.Request.Url.AbsolutePath;
                Method = ctx.Request.HttpMethod;
                using (var reader = new StreamReader(ctx.Request.InputStream)) Body = reader.ReadToEnd();
                var bytes = Encoding.UTF8.GetBytes(answer);
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "application/json";
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }) { IsBackground = true };
            thread.Start();
        }

        public Uri Address { get; private set; }

        public static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            var port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        public void Dispose()
        {
            if (!listener.IsListening) return;
            thread.Join(5000);
            listener.Close();
        }
    }

    public class ExchangeClientTests
    {
        private static HasNewDataRequest Request()
        {
            return new HasNewDataRequest
            {
                Context = new RequestContext { UserId = "jdoe", PracticeId = "0001", EnterpriseOid = "1.2.3" },
                PersonId = "12345",
                MedRecNbr = "MRN9",
                StartDate = "20240131154500",
                ExcludeLocalActivity = true
            };
        }

        [Fact]
        public void HasNewData_posts_the_patient_and_reads_the_summary()
        {
            const string answer = "{\"Success\":true,\"Data\":{\"IsNewDataAvailable\":true,\"Content\":\"PGI+\",\"ContentWidth\":300," +
                                  "\"Summary\":[{\"type\":\"Lab\",\"typeKey\":1,\"count\":2},{\"type\":\"Note\",\"typeKey\":2,\"count\":3}]}}";
            using (var server = new FakeExchange(200, answer))
            {
                var response = new GalraNo.Exchange.Client.ExchangeClient(server.Address).HasNewData(Request());
                server.Dispose();

                Assert.Equal("POST", server.Method);
                Assert.Equal("/has_new_data_proxy", server.Path);
                var body = JObject.Parse(server.Body);
                Assert.Equal("12345", (string)body["PersonId"]);
                Assert.Equal("0001", (string)body["Context"]["PracticeId"]);

                Assert.True(response.IsNewDataAvailable);
                Assert.Equal(300, response.ContentWidth);
                Assert.Equal(2, response.Summary.Count);
                Assert.Equal("Note", response.Summary[1].type);
                Assert.Equal(3, response.Summary[1].count);
            }
        }

        [Fact]
        public void HasNewData_raises_the_services_own_error_message()
        {
            using (var server = new FakeExchange(200, "{\"Success\":false,\"ErrorMessage\":\"Unknown practice\"}"))
            {
                var ex = Assert.Throws<ApplicationException>(() => new GalraNo.Exchange.Client.ExchangeClient(server.Address).HasNewData(Request()));
                Assert.Equal("Unknown practice", ex.Message);
            }
        }

        [Fact]
        public void HasNewData_reports_a_non_200_status()
        {
            using (var server = new FakeExchange(500, "{}"))
            {
                var ex = Assert.Throws<Exception>(() => new GalraNo.Exchange.Client.ExchangeClient(server.Address).HasNewData(Request()));
                Assert.StartsWith("Server responded with InternalServerError", ex.Message);
            }
        }

        [Fact]
        public void HasNewData_reports_an_endpoint_that_is_down_as_a_connect_failure()
        {
            var address = new Uri("http://127.0.0.1:" + FakeExchange.FreePort() + "/");
            var ex = Assert.Throws<WebException>(() => new GalraNo.Exchange.Client.ExchangeClient(address).HasNewData(Request()));
            Assert.Equal(WebExceptionStatus.ConnectFailure, ex.Status);
        }

        [Fact]
        public void HpdSearch_sends_the_wrapped_search_and_rejects_a_failed_result_code()
        {
            var search = new HpdSearchRequest { lastName = "Smith", directoryIds = new[] { new DirectoryId { Str = "dir-1" } } };
            var context = new RequestContext { UserId = "jdoe" };

            using (var server = new FakeExchange(200, "{\"ResultCode\":0,\"ResultMsg\":\"ok\"}"))
            {
                var result = new GalraNo.Exchange.Client.ExchangeClient(server.Address).HpdSearch(search, context);
                server.Dispose();

                Assert.Equal("/hpdquery_proxy", server.Path);
                var body = JObject.Parse(server.Body);
                Assert.Equal("jdoe", (string)body["Context"]["UserId"]);
                Assert.Equal("Smith", (string)body["HPDSearchRequest"]["lastName"]);
                Assert.Equal("dir-1", (string)body["HPDSearchRequest"]["directoryIds"][0]["string"]);
                Assert.Equal("ok", result.ResultMsg);
            }

            using (var server = new FakeExchange(200, "{\"ResultCode\":3,\"ResultMsg\":\"Directory unavailable\"}"))
            {
                var ex = Assert.Throws<Exception>(() => new GalraNo.Exchange.Client.ExchangeClient(server.Address).HpdSearch(search, context));
                Assert.EndsWith("Directory unavailable", ex.Message);
            }
        }
    }
}
