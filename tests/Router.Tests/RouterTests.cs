// Runs against the router stand-ins started by scripts/svc/50-router.sh:
// 127.0.0.2 (new firmware) and 127.0.0.3 (old firmware), user admin, password admin.
using Galvorio;
using XML;
using Xunit;

public class RouterTests
{
    const string Gateway = "127.0.0.2", OldGateway = "127.0.0.3", User = "admin", Password = "admin";

    static string CurrentMode()
    {
        var api = new API(Gateway, User, Password);
        Assert.True(api.Login());
        return DynamicXml.Parse(api.Request("net/net-mode", api.Token)).NetworkMode;
    }

    [Fact]
    public void Login_with_the_right_password_is_accepted()
    {
        Assert.True(new Router(Gateway, User, Password).Login());
    }

    [Fact]
    public void Login_with_a_wrong_password_is_refused()
    {
        var router = new Router(Gateway, User, "wrong");
        Assert.False(router.Login());
        Assert.False(router.Restart());   // the mode query is answered with error 125002
    }

    [Fact]
    public void Restart_toggles_the_network_mode_both_ways()
    {
        var router = new Router(Gateway, User, Password);
        Assert.True(router.Login());
        string before = CurrentMode();
        router.Restart();
        Assert.Equal(before == "00" ? "03" : "00", CurrentMode());
        router.Restart();
        Assert.Equal(before, CurrentMode());
    }

    [Fact]
    public void Old_firmware_fetches_the_token_endpoint_and_logs_in_with_LoginEx()
    {
        var api = new API(OldGateway, User, Password);
        Assert.False(api.Login());
        Assert.True(api.Token.oldVersion);
        Assert.Null(api.Token.SesInfo);
        Assert.False(string.IsNullOrEmpty(api.Token.TokInfo));
        string before = DynamicXml.Parse(api.Request("net/net-mode", api.Token)).NetworkMode;
        api.SwitchNetMode();
        Assert.Equal(before == "00" ? "03" : "00", (string)DynamicXml.Parse(api.Request("net/net-mode", api.Token)).NetworkMode);
        var wrong = new API(OldGateway, User, "wrong");
        wrong.Login();
        Assert.Null(wrong.Request("net/net-mode", wrong.Token));
    }

    [Fact]
    public void Request_returns_null_when_the_router_answers_an_error_code()
    {
        // No session: the router answers error 125002.
        Assert.Null(new API(Gateway, User, Password).Request("net/net-mode"));
    }

    [Fact]
    public void Request_returns_the_body_of_a_normal_reply()
    {
        string body = new API(Gateway, User, Password).Request("webserver/SesTokInfo");
        Assert.Contains("<SesInfo>SessionID=", body);
    }

    [Fact]
    public void Request_without_a_token_reads_a_reply_that_sets_a_cookie_and_token_header()
    {
        // The old firmware's accepted login sends a SessionID cookie and a fresh token header.
        string body = new API(OldGateway, User, Password).Request("user/login", null,
            new { Username = User, Password = Helpers.Base64Encode(Password) });
        Assert.Contains("<response>OK</response>", body);
    }

    [Fact]
    public void SHA256andBase64_is_Base64_of_the_lowercase_hex_hash()
    {
        Assert.Equal("OGM2OTc2ZTViNTQxMDQxNWJkZTkwOGJkNGRlZTE1ZGZiMTY3YTljODczZmM0YmI4YTgxZjZmMmFiNDQ4YTkxOA==",
            Helpers.SHA256andBase64("admin"));
    }
}
