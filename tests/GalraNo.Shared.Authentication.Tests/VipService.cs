using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using GalraNo.Core;
using GalraNo.Core.Cryptography;
using GalraNo.Data;
using VipTokenService;

namespace GalraNo.Shared.Authentication.Tests
{
    // The VIP token service stand-in on 127.0.0.1 with the given tokens, and the epcs_auth_config rows and client
    // certificate that point 042's VIPCredentialAuthenticator at it (also linked by the system-forms tests, whose
    // ePCS audit stores the VIP server time).
    internal static class VipService
    {
        // A client certificate (PKCS#12, password "vippwd") for the service connection.
        private const string ClientCert = "MIIGAQIBAzCCBccGCSqGSIb3DQEHAaCCBbgEggW0MIIFsDCCAq8GCSqGSIb3DQEHBqCCAqAwggKcAgEAMIIClQYJKoZIhvcNAQcBMBwGCiqGSIb3DQEMAQMwDgQIAls9hqJEYRgCAggAgIICaIbJzdbBFSfehWq9AmVCgpLkEyTZyaLtOpocD2Qj5T7x9+DssgCcgIpTVN8APBrXpq2kyieEkRXgNTDPYWgKwRuzNJ0ayxGMmrL2torn117uGb+TLocRGXTfheltavjoihkeJ5am9fwGyAWIlmI3V8yBqziueSB94d57GVzIjIVXE5XR9BzRcFcKC/BXv/SdhhKzbhTXGWdJfEGTb8TZGMLB/fcTKTSMy/xhAGQjpWgdHegeyA90nTV+HuTv7bBSG+IMwb7RDBx04WJqPsL24UK00HNRCfvVf++Lu8zfe91SozzYKrG6fNuy/4ck+qtzfxgNwQCLrnBf7ZNj/a8gof5B8U58tOpr2uxxxR6MCH7Pwu0N/SmV9m/Fd/XQh1YCvqbMKhMgYMcC45Std0Bcv3KLa10pHYQ/GCKOVy1q0FaIWSNbUo1p2CTqHhNHP+Ll9/pwsCAyWtIN/3l9EkFV/mXe8oBAgzwhQS6cS2tYJFxxW9cyjcEzsvN3JinTccn1hdDkIriJjTTyLGH0jxU9vVPG9z7Ina77gnqmMY6VEDAGivPxMp4jYEf8iCvv+bb0WH7cSzIUmnNfMCnCQYA4XzvRiiszgr3Hw3o2R6gM/mt2OC7luPnsAis5cZD8rGKPlSAaGZHG/uP9Ww7J2sLLOi23Z7lymPJkGrBG3ijW5d+JSlwk2g0n/TFnqyRaByb9Yb2Cay3XplgTnNow6LeqFXYt8Y775LH02VaGLm/CL3Vo4NnakQOud3GIucyrmzDDyazGsL0rJZXCIOqDJQhBypLl9T/XyUvu0QAIiZwVQqvseDZO7rWTJNwwggL5BgkqhkiG9w0BBwGgggLqBIIC5jCCAuIwggLeBgsqhkiG9w0BDAoBAqCCAqYwggKiMBwGCiqGSIb3DQEMAQMwDgQIQBAfVtAS9jsCAggABIICgIn/L7CKnrqRcq1H25zWudKJ0bCPyBjf1DaxeT1x3tkFKl5x4ZW+T62bMN/GRCAhnEaF69XR6cfqn8ql2SBsJgqcsIOifS3CnSfBQrVSWhE+EQOIKCUjuUmLWfylZjg7xbC+wVAKlCJF5ePOpQ04sfSNpMw/FuDDcVMpm90G9njyUhWoEF7ag/P7eMHLP0anHim5ZvwU1rdD+4bdx/ZvgitD7tWv7tNOhaHIFkFpE8VU2CLUS9DXXoJ8nVWupYxdgh4TI9Xpve9cbqniZ7r14fuIuz6K5scO5liGZqfbS5bbn5C6MDNKbNQDePMi6Y9PJjKHg+Xilb7GDboZZKMV7kqydcwpRmjcPOhGC7r7+ZMC1xwOlW01piNkbUSjlDJjTj7IA9uIBdSO5FOhbDn868+ccyd8YvHPfetDkLmvc697XM7zf2krlmuWbpc9IMgNKjGWoU/cB7qT5vqiBn9j99B33E99vnrbyb2k0jlxljULgHfKwhLCEMzNaOToOu1Caogb3JZ+2OJ50wabdLD8Em2hrIJ8+b6np3EeKw8SpD3ZsJdZN9xM9pDiuYfzFXlZvbMSjAoLBqEPZasGoELzZWw03gVbGT2NjwvzBHC0oFt0DbLKcn/m0EqCQPzMkM20HOXkYhF89uPx/RaxgkSUG8poU5/HgskMBfCw8bTMDuebdaFrzF80fi74nmX+cVKnKKxm7iZ5mIiz8D1ylbqJSYtXyilLZx7ETTnJqZgRu9kZvD6cyBhjhJRg/iw8kYzZbmlPKWS+xOJDK4aLbjz4snKJNJrDPa4cAxtU3uoeXKdlHot+buz/CQr5VdLhGYm4nkkvjGLg6AAfdZd7tCTT3wsxJTAjBgkqhkiG9w0BCRUxFgQUYgDz5jmCgLYio7Dmu42t2Jt/KsgwMTAhMAkGBSsOAwIaBQAEFCAiQ6sVweAWO0KzGYzH4VHjdqmsBAhZ2ZtABppZSAICCAA=";

        public static VipTokenServer Start(Dictionary<string, string> tokens)
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();

            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("VipService"));
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>"))
            {
                db.ExecuteNonQuery("DELETE FROM epcs_auth_config");
                db.ExecuteNonQuery("DELETE FROM epcs_auth_certificate");
                foreach (var row in new[] { new[] { "CLIENT_URL", "http://127.0.0.1:" + port + "/vip" }, new[] { "ISSUER_URL", "http://127.0.0.1:" + port + "/vip" },
                                            new[] { "CERTIFICATE_PASSWORD", NGEncrypt.EncryptAES("vippwd", NGEncrypt.sNG_PASSWORD_KEY) } })
                    db.ExecuteNonQuery("INSERT INTO epcs_auth_config (config_type, config_id, config_value) VALUES ('SYMANTEC', @i, @v)",
                        new SmartParam("@i", row[0]), new SmartParam("@v", row[1]));
                db.ExecuteNonQuery("INSERT INTO epcs_auth_certificate (cert_type, cert_value, created_by, modified_by) VALUES ('SYMANTEC', @v, -1, -1)",
                    new SmartParam("@v", ClientCert));
                db.ExecuteNonQuery("DELETE FROM user_credential WHERE user_id IN (9101, 9102, 9103, 9104)");
            }

            var server = new VipTokenServer(port, tokens);
            server.Start();
            return server;
        }
    }
}
