// The application start: registers the MVC routes (default {controller}/{action}/{id}, Home/Index).
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;

namespace Control
{
    public class MvcApplication : HttpApplication
    {
        protected void Application_Start()
        {
            // Area routes are registered first so they are tried before the Default route.
            AreaRegistration.RegisterAllAreas();
            // Routes match in order, so .axd handler requests must be excluded before Default,
            // which would otherwise treat them as a controller name.
            RouteTable.Routes.IgnoreRoute("{resource}.axd/{*pathInfo}");
            RouteTable.Routes.MapRoute(
                name: "Default",
                url: "{controller}/{action}/{id}",
                defaults: new { controller = "Home", action = "Index", id = UrlParameter.Optional });
        }
    }
}
