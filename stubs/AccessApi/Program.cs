// Stand-in for the access Web API (api/Acceso/ValidaAcceso, DatosUsuario_pUP, DatosUsuario_x_Sesion_pUP).
// Users come from usuarios.json (Clave holds the Encriptar output of the clear password); every answer is a JSON string.
using System.Collections.Concurrent;
using System.Text.Encodings.Web;
using System.Text.Json;
using System.Text.Json.Nodes;

var json = new JsonSerializerOptions { PropertyNameCaseInsensitive = true, Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping };
string dataFile = Environment.GetEnvironmentVariable("ACCESSAPI_USERS") ?? Path.Combine(AppContext.BaseDirectory, "usuarios.json");
List<UsuarioApi> usuarios = JsonSerializer.Deserialize<List<UsuarioApi>>(File.ReadAllText(dataFile), json);

// Sessions handed out by ValidaAcceso: session number -> user id.
var sesiones = new ConcurrentDictionary<int, int>();
int siguiente = (int)(DateTimeOffset.UtcNow.ToUnixTimeSeconds() % 1000000) * 1000;

var builder = WebApplication.CreateBuilder(args);
builder.Logging.ClearProviders();
var app = builder.Build();

IResult Texto(string texto) => Results.Text(JsonSerializer.Serialize(texto, json), "application/json; charset=utf-8");

UsuarioApi Buscar(Solicitud s) => usuarios.FirstOrDefault(u =>
    string.Equals(u.Usuario, s.Usuario, StringComparison.OrdinalIgnoreCase) && u.Clave == s.Clave);

string Tabla(UsuarioApi u, int? sesion)
{
    var fila = new JsonObject { ["Id_Usuario"] = u.Id_Usuario };
    if (sesion.HasValue) fila["Id_Num_cnxSesion"] = sesion.Value;
    fila["Id_Colonia"] = u.Id_Colonia;
    fila["Bit_Admin_Gral"] = u.Bit_Admin_Gral;
    fila["Bit_Admin_Col"] = u.Bit_Admin_Col;
    fila["Bit_Residente"] = u.Bit_Residente;
    fila["Bit_Caseta"] = u.Bit_Caseta;
    fila["Id_Residente"] = u.Id_Residente;
    fila["Nombre"] = u.Nombre;
    fila["Ap_Paterno"] = u.Ap_Paterno;
    fila["Ap_Materno"] = u.Ap_Materno;
    fila["eMail"] = u.eMail;
    fila["Telefono_Fijo"] = u.Telefono_Fijo;
    fila["Telefono_Celular"] = u.Telefono_Celular;
    return new JsonObject { ["Table"] = new JsonArray(fila) }.ToJsonString(json);
}

async Task<Solicitud> Leer(HttpRequest r)
{
    try { return await JsonSerializer.DeserializeAsync<Solicitud>(r.Body, json) ?? new Solicitud(); }
    catch (JsonException) { return new Solicitud(); }
}

app.MapPost("/api/Acceso/ValidaAcceso", async (HttpRequest r) =>
{
    Solicitud s = await Leer(r);
    if (string.IsNullOrWhiteSpace(s.Usuario))
        return Texto("ERROR: Debe indicar el usuario.");
    UsuarioApi u = Buscar(s);
    if (u == null)
    {
        Console.WriteLine($"ValidaAcceso {s.Usuario}: rechazado");
        return Texto("ERROR: El usuario y/o la clave son incorrectos.");
    }
    int sesion = Interlocked.Increment(ref siguiente);
    sesiones[sesion] = u.Id_Usuario;
    Console.WriteLine($"ValidaAcceso {u.Usuario}: sesion {sesion}");
    return Texto($"{sesion}:-:{u.Id_Usuario}:{u.Bit_Admin_Gral}:{u.Bit_Admin_Col}:{u.Id_Colonia}:{u.Bit_Residente}:{u.Bit_Caseta}");
});

app.MapPost("/api/Acceso/DatosUsuario_pUP", async (HttpRequest r) =>
{
    Solicitud s = await Leer(r);
    UsuarioApi u = Buscar(s);
    if (u == null || u.Id_Usuario != s.Id_Usuario)
        return Texto("ERROR: El usuario no existe.");
    return Texto(Tabla(u, null));
});

app.MapPost("/api/Acceso/DatosUsuario_x_Sesion_pUP", async (HttpRequest r) =>
{
    Solicitud s = await Leer(r);
    UsuarioApi u = Buscar(s);
    if (u == null || u.Id_Usuario != s.Id_Usuario || !sesiones.TryGetValue(s.Sesion, out int id) || id != u.Id_Usuario)
        return Texto("ERROR: La sesion no es valida.");
    return Texto(Tabla(u, s.Sesion));
});

Console.WriteLine($"access API: {usuarios.Count} users from {dataFile}");
app.Run(Environment.GetEnvironmentVariable("ACCESSAPI_URL") ?? "http://127.0.0.1:5081");

class Solicitud
{
    public string Usuario { get; set; }
    public string Clave { get; set; }
    public int Sesion { get; set; }
    public int Id_Usuario { get; set; }
}

class UsuarioApi
{
    public int Id_Usuario { get; set; }
    public string Usuario { get; set; }
    public string Clave { get; set; }
    public int Id_Colonia { get; set; }
    public bool Bit_Admin_Gral { get; set; }
    public bool Bit_Admin_Col { get; set; }
    public bool Bit_Residente { get; set; }
    public bool Bit_Caseta { get; set; }
    public int Id_Residente { get; set; }
    public string Nombre { get; set; }
    public string Ap_Paterno { get; set; }
    public string Ap_Materno { get; set; }
    public string eMail { get; set; }
    public string Telefono_Fijo { get; set; }
    public string Telefono_Celular { get; set; }
}
