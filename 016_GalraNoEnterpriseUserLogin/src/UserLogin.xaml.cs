namespace GalraNo.Enterprise.UserLogin
{
    using System.Windows;
    using System.Windows.Controls;
    /// <summary>
    /// Interaction logic for UserLogin.xaml.
    /// </summary>
    public partial class UserLogin : UserControl
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="UserLogin"/> class.
        /// </summary>
        public UserLogin()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// PasswordBox.Password cannot be data-bound, so each change is copied by hand; DataContext
        /// must already be a UserLoginViewModel.
        /// </summary>
        private void OnPasswordChanged(object sender, RoutedEventArgs e)
        {
            ((UserLoginViewModel)this.DataContext).Password = SecurityWord.Password;
        }
    }
}
