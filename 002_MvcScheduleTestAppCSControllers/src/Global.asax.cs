/*
 * Registers the routes once at application start: .axd handler requests skip routing, and every
 * other path maps to controller/action/id, defaulting to Home/Index.
 */
using System.Web;
using System.Web.Mvc;
using System.Web.Routing;

namespace MvcScheduleTestAppCS
{
    public class MvcApplication : HttpApplication
    {
        public static void RegisterRoutes(RouteCollection routes)
        {
            // Routes match in order, so this must come before the default route or .axd paths
            // would be read as controller names.
            routes.IgnoreRoute("{resource}.axd/{*pathInfo}");

            // The referenced Visual Basic app has a HomeController too: this app's own is named.
            routes.MapRoute(
                "Default",
                "{controller}/{action}/{id}",
                new { controller = "Home", action = "Index", id = UrlParameter.Optional },
                new[] { "MvcScheduleTestAppCS.Controllers" }
            );
        }

        protected void Application_Start()
        {
            RegisterRoutes(RouteTable.Routes);
        }
    }
}
