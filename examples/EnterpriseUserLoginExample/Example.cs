// Loads the Cryptography, UserLoginDataAccess and UserLogin modules into a Unity container, builds the
// login view model from their registrations over an in-memory SQLite database and logs on.
using System;
using System.Linq;
using System.Threading.Tasks;
using GalraNo.Enterprise.Cryptography;
using GalraNo.Enterprise.UserLogin;
using GalraNo.Enterprise.UserLogin.Events;
using GalraNo.Enterprise.UserLoginDataAccess;
using GalraNo.Solaire.DataAccess.Kbm;
using GalraNo.Solaire.DataAccess.Kbm.Interfaces;
using Microsoft.Data.Sqlite;
using Microsoft.Practices.Unity;
using NPoco;
using Prism.Events;
using Prism.Ioc;

internal static class Example
{
    private static void Main()
    {
        using (var connection = new SqliteConnection("Data Source=:memory:"))
        {
            connection.Open();
            var db = new Database(connection, DatabaseType.SQLite);
            db.Execute("CREATE TABLE enterprise (enterprise_id TEXT, enterprise_name TEXT, delete_ind TEXT)");
            db.Execute("CREATE TABLE practice (enterprise_id TEXT, practice_id TEXT, practice_name TEXT)");
            db.Execute("CREATE TABLE user_mstr (user_id INTEGER, login_id TEXT, password TEXT, pin_id TEXT, privacy_level INTEGER, last_logon_date TEXT, delete_ind TEXT)");
            db.Execute("CREATE TABLE security_groups (group_id INTEGER, enterprise_id TEXT, practice_id TEXT)");
            db.Execute("CREATE TABLE user_group_xref (user_id INTEGER, group_id INTEGER)");
            db.Execute("INSERT INTO enterprise VALUES ('00001', 'North Clinic', 'N')");
            db.Execute("INSERT INTO practice VALUES ('00001', '0001', 'Family Practice')");
            db.Execute("INSERT INTO user_mstr VALUES (7, @0, @1, NULL, 0, NULL, 'N')", "jdoe", new NgSha1().GetHash("jdoe" + "nghash" + "s3cret", HashType.ngSha1));
            db.Execute("INSERT INTO security_groups VALUES (3, '00001', '0001')");
            db.Execute("INSERT INTO user_group_xref VALUES (7, 3)");

            var container = new UnityContainer();
            container.RegisterInstance<ISolaireApi>(new SolaireApi(db));
            container.RegisterInstance<IEventAggregator>(new EventAggregator());
            var registry = new UnityContainerRegistry(container);
            new GalraNo.Enterprise.Cryptography.Module().RegisterTypes(registry);
            new GalraNo.Enterprise.UserLoginDataAccess.Module().RegisterTypes(registry);
            new GalraNo.Enterprise.UserLogin.Module().RegisterTypes(registry);

            var viewModel = container.Resolve<UserLoginViewModel>();
            var dataAccess = container.Resolve<IUserLoginDataAccess>();
            viewModel.EnterpriseSelectedItem = dataAccess.Enterprises().Result.First();
            viewModel.PracticeSelectedItem = dataAccess.Practices().Result.First();
            viewModel.UserName = "jdoe";
            viewModel.Password = "s3cret";

            var loggedOn = new TaskCompletionSource<bool>();
            container.Resolve<IEventAggregator>().GetEvent<LoginSuccessFulEvent>().Subscribe(() => loggedOn.TrySetResult(true));
            viewModel.LoginCommand.Execute();
            Console.WriteLine(loggedOn.Task.Wait(TimeSpan.FromSeconds(10))
                ? $"{viewModel.UserName} logged on to {viewModel.PracticeSelectedItem.PracticeName} ({viewModel.EnterpriseSelectedItem.EnterpriseName})"
                : "Login failed: " + string.Join("; ", viewModel.Exceptions.Select(e => e.Exception.Message)));
        }
    }

    /// <summary>Prism's container registry over Unity, as the modules register into it.</summary>
    private class UnityContainerRegistry : IContainerRegistry
    {
        private readonly IUnityContainer _container;

        public UnityContainerRegistry(IUnityContainer container)
        {
            _container = container;
        }

        public IContainerRegistry RegisterSingleton<TFrom, TTo>() where TTo : TFrom
        {
            _container.RegisterType<TFrom, TTo>(new ContainerControlledLifetimeManager());
            return this;
        }
    }
}
