namespace EvvoTia.UserService {

    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class UserServiceClient : System.ServiceModel.ClientBase<IUserService>, IUserService {
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginLoginDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndLoginDelegate;
        
        private System.Threading.SendOrPostCallback onLoginCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginChangePasswordDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndChangePasswordDelegate;
        
        private System.Threading.SendOrPostCallback onChangePasswordCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginGetUserDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndGetUserDelegate;
        
        private System.Threading.SendOrPostCallback onGetUserCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginGetUserAccessDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndGetUserAccessDelegate;
        
        private System.Threading.SendOrPostCallback onGetUserAccessCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginValidateUserTokenDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndValidateUserTokenDelegate;
        
        private System.Threading.SendOrPostCallback onValidateUserTokenCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginGetUsersDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndGetUsersDelegate;
        
        private System.Threading.SendOrPostCallback onGetUsersCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginSaveUserDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndSaveUserDelegate;
        
        private System.Threading.SendOrPostCallback onSaveUserCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginRemoveUserDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndRemoveUserDelegate;
        
        private System.Threading.SendOrPostCallback onRemoveUserCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginGetAvailableRolesDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndGetAvailableRolesDelegate;
        
        private System.Threading.SendOrPostCallback onGetAvailableRolesCompletedDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate onBeginResetPasswordDelegate;
        
        private System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate onEndResetPasswordDelegate;
        
        private System.Threading.SendOrPostCallback onResetPasswordCompletedDelegate;
        
        public UserServiceClient() {
        }
        
        public UserServiceClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public UserServiceClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public UserServiceClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public UserServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public event System.EventHandler<LoginCompletedEventArgs> LoginCompleted;
        
        public event System.EventHandler<ChangePasswordCompletedEventArgs> ChangePasswordCompleted;
        
        public event System.EventHandler<GetUserCompletedEventArgs> GetUserCompleted;
        
        public event System.EventHandler<GetUserAccessCompletedEventArgs> GetUserAccessCompleted;
        
        public event System.EventHandler<ValidateUserTokenCompletedEventArgs> ValidateUserTokenCompleted;
        
        public event System.EventHandler<GetUsersCompletedEventArgs> GetUsersCompleted;
        
        public event System.EventHandler<SaveUserCompletedEventArgs> SaveUserCompleted;
        
        public event System.EventHandler<RemoveUserCompletedEventArgs> RemoveUserCompleted;
        
        public event System.EventHandler<GetAvailableRolesCompletedEventArgs> GetAvailableRolesCompleted;
        
        public event System.EventHandler<ResetPasswordCompletedEventArgs> ResetPasswordCompleted;
        
        public LoginResponse Login(LoginRequest request) {
            return base.Channel.Login(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginLogin(LoginRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginLogin(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public LoginResponse EndLogin(System.IAsyncResult result) {
            return base.Channel.EndLogin(result);
        }
        
        private System.IAsyncResult OnBeginLogin(object[] inValues, System.AsyncCallback callback, object asyncState) {
            LoginRequest request = ((LoginRequest)(inValues[0]));
            return this.BeginLogin(request, callback, asyncState);
        }
        
        private object[] OnEndLogin(System.IAsyncResult result) {
            LoginResponse retVal = this.EndLogin(result);
            return new object[] {
                    retVal};
        }
        
        private void OnLoginCompleted(object state) {
            if ((this.LoginCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.LoginCompleted(this, new LoginCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void LoginAsync(LoginRequest request) {
            this.LoginAsync(request, null);
        }
        
        public void LoginAsync(LoginRequest request, object userState) {
            if ((this.onBeginLoginDelegate == null)) {
                this.onBeginLoginDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginLogin);
            }
            if ((this.onEndLoginDelegate == null)) {
                this.onEndLoginDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndLogin);
            }
            if ((this.onLoginCompletedDelegate == null)) {
                this.onLoginCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnLoginCompleted);
            }
            base.InvokeAsync(this.onBeginLoginDelegate, new object[] {
                        request}, this.onEndLoginDelegate, this.onLoginCompletedDelegate, userState);
        }
        
        public ChangePasswordResponse ChangePassword(ChangePasswordRequest request) {
            return base.Channel.ChangePassword(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginChangePassword(ChangePasswordRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginChangePassword(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public ChangePasswordResponse EndChangePassword(System.IAsyncResult result) {
            return base.Channel.EndChangePassword(result);
        }
        
        private System.IAsyncResult OnBeginChangePassword(object[] inValues, System.AsyncCallback callback, object asyncState) {
            ChangePasswordRequest request = ((ChangePasswordRequest)(inValues[0]));
            return this.BeginChangePassword(request, callback, asyncState);
        }
        
        private object[] OnEndChangePassword(System.IAsyncResult result) {
            ChangePasswordResponse retVal = this.EndChangePassword(result);
            return new object[] {
                    retVal};
        }
        
        private void OnChangePasswordCompleted(object state) {
            if ((this.ChangePasswordCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.ChangePasswordCompleted(this, new ChangePasswordCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void ChangePasswordAsync(ChangePasswordRequest request) {
            this.ChangePasswordAsync(request, null);
        }
        
        public void ChangePasswordAsync(ChangePasswordRequest request, object userState) {
            if ((this.onBeginChangePasswordDelegate == null)) {
                this.onBeginChangePasswordDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginChangePassword);
            }
            if ((this.onEndChangePasswordDelegate == null)) {
                this.onEndChangePasswordDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndChangePassword);
            }
            if ((this.onChangePasswordCompletedDelegate == null)) {
                this.onChangePasswordCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnChangePasswordCompleted);
            }
            base.InvokeAsync(this.onBeginChangePasswordDelegate, new object[] {
                        request}, this.onEndChangePasswordDelegate, this.onChangePasswordCompletedDelegate, userState);
        }
        
        public GetUserResponse GetUser(GetUserRequest request) {
            return base.Channel.GetUser(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginGetUser(GetUserRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginGetUser(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public GetUserResponse EndGetUser(System.IAsyncResult result) {
            return base.Channel.EndGetUser(result);
        }
        
        private System.IAsyncResult OnBeginGetUser(object[] inValues, System.AsyncCallback callback, object asyncState) {
            GetUserRequest request = ((GetUserRequest)(inValues[0]));
            return this.BeginGetUser(request, callback, asyncState);
        }
        
        private object[] OnEndGetUser(System.IAsyncResult result) {
            GetUserResponse retVal = this.EndGetUser(result);
            return new object[] {
                    retVal};
        }
        
        private void OnGetUserCompleted(object state) {
            if ((this.GetUserCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.GetUserCompleted(this, new GetUserCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void GetUserAsync(GetUserRequest request) {
            this.GetUserAsync(request, null);
        }
        
        public void GetUserAsync(GetUserRequest request, object userState) {
            if ((this.onBeginGetUserDelegate == null)) {
                this.onBeginGetUserDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginGetUser);
            }
            if ((this.onEndGetUserDelegate == null)) {
                this.onEndGetUserDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndGetUser);
            }
            if ((this.onGetUserCompletedDelegate == null)) {
                this.onGetUserCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnGetUserCompleted);
            }
            base.InvokeAsync(this.onBeginGetUserDelegate, new object[] {
                        request}, this.onEndGetUserDelegate, this.onGetUserCompletedDelegate, userState);
        }
        
        public GetUserAccessResponse GetUserAccess(GetUserAccessRequest request) {
            return base.Channel.GetUserAccess(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginGetUserAccess(GetUserAccessRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginGetUserAccess(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public GetUserAccessResponse EndGetUserAccess(System.IAsyncResult result) {
            return base.Channel.EndGetUserAccess(result);
        }
        
        private System.IAsyncResult OnBeginGetUserAccess(object[] inValues, System.AsyncCallback callback, object asyncState) {
            GetUserAccessRequest request = ((GetUserAccessRequest)(inValues[0]));
            return this.BeginGetUserAccess(request, callback, asyncState);
        }
        
        private object[] OnEndGetUserAccess(System.IAsyncResult result) {
            GetUserAccessResponse retVal = this.EndGetUserAccess(result);
            return new object[] {
                    retVal};
        }
        
        private void OnGetUserAccessCompleted(object state) {
            if ((this.GetUserAccessCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.GetUserAccessCompleted(this, new GetUserAccessCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void GetUserAccessAsync(GetUserAccessRequest request) {
            this.GetUserAccessAsync(request, null);
        }
        
        public void GetUserAccessAsync(GetUserAccessRequest request, object userState) {
            if ((this.onBeginGetUserAccessDelegate == null)) {
                this.onBeginGetUserAccessDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginGetUserAccess);
            }
            if ((this.onEndGetUserAccessDelegate == null)) {
                this.onEndGetUserAccessDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndGetUserAccess);
            }
            if ((this.onGetUserAccessCompletedDelegate == null)) {
                this.onGetUserAccessCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnGetUserAccessCompleted);
            }
            base.InvokeAsync(this.onBeginGetUserAccessDelegate, new object[] {
                        request}, this.onEndGetUserAccessDelegate, this.onGetUserAccessCompletedDelegate, userState);
        }
        
        public ValidateUserTokenResponse ValidateUserToken(ValidateUserTokenRequest request) {
            return base.Channel.ValidateUserToken(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginValidateUserToken(ValidateUserTokenRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginValidateUserToken(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public ValidateUserTokenResponse EndValidateUserToken(System.IAsyncResult result) {
            return base.Channel.EndValidateUserToken(result);
        }
        
        private System.IAsyncResult OnBeginValidateUserToken(object[] inValues, System.AsyncCallback callback, object asyncState) {
            ValidateUserTokenRequest request = ((ValidateUserTokenRequest)(inValues[0]));
            return this.BeginValidateUserToken(request, callback, asyncState);
        }
        
        private object[] OnEndValidateUserToken(System.IAsyncResult result) {
            ValidateUserTokenResponse retVal = this.EndValidateUserToken(result);
            return new object[] {
                    retVal};
        }
        
        private void OnValidateUserTokenCompleted(object state) {
            if ((this.ValidateUserTokenCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.ValidateUserTokenCompleted(this, new ValidateUserTokenCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void ValidateUserTokenAsync(ValidateUserTokenRequest request) {
            this.ValidateUserTokenAsync(request, null);
        }
        
        public void ValidateUserTokenAsync(ValidateUserTokenRequest request, object userState) {
            if ((this.onBeginValidateUserTokenDelegate == null)) {
                this.onBeginValidateUserTokenDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginValidateUserToken);
            }
            if ((this.onEndValidateUserTokenDelegate == null)) {
                this.onEndValidateUserTokenDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndValidateUserToken);
            }
            if ((this.onValidateUserTokenCompletedDelegate == null)) {
                this.onValidateUserTokenCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnValidateUserTokenCompleted);
            }
            base.InvokeAsync(this.onBeginValidateUserTokenDelegate, new object[] {
                        request}, this.onEndValidateUserTokenDelegate, this.onValidateUserTokenCompletedDelegate, userState);
        }
        
        public GetUsersResponse GetUsers(GetUsersRequest request) {
            return base.Channel.GetUsers(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginGetUsers(GetUsersRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginGetUsers(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public GetUsersResponse EndGetUsers(System.IAsyncResult result) {
            return base.Channel.EndGetUsers(result);
        }
        
        private System.IAsyncResult OnBeginGetUsers(object[] inValues, System.AsyncCallback callback, object asyncState) {
            GetUsersRequest request = ((GetUsersRequest)(inValues[0]));
            return this.BeginGetUsers(request, callback, asyncState);
        }
        
        private object[] OnEndGetUsers(System.IAsyncResult result) {
            GetUsersResponse retVal = this.EndGetUsers(result);
            return new object[] {
                    retVal};
        }
        
        private void OnGetUsersCompleted(object state) {
            if ((this.GetUsersCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.GetUsersCompleted(this, new GetUsersCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void GetUsersAsync(GetUsersRequest request) {
            this.GetUsersAsync(request, null);
        }
        
        public void GetUsersAsync(GetUsersRequest request, object userState) {
            if ((this.onBeginGetUsersDelegate == null)) {
                this.onBeginGetUsersDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginGetUsers);
            }
            if ((this.onEndGetUsersDelegate == null)) {
                this.onEndGetUsersDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndGetUsers);
            }
            if ((this.onGetUsersCompletedDelegate == null)) {
                this.onGetUsersCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnGetUsersCompleted);
            }
            base.InvokeAsync(this.onBeginGetUsersDelegate, new object[] {
                        request}, this.onEndGetUsersDelegate, this.onGetUsersCompletedDelegate, userState);
        }
        
        public SaveUserResponse SaveUser(SaveUserRequest request) {
            return base.Channel.SaveUser(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginSaveUser(SaveUserRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginSaveUser(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public SaveUserResponse EndSaveUser(System.IAsyncResult result) {
            return base.Channel.EndSaveUser(result);
        }
        
        private System.IAsyncResult OnBeginSaveUser(object[] inValues, System.AsyncCallback callback, object asyncState) {
            SaveUserRequest request = ((SaveUserRequest)(inValues[0]));
            return this.BeginSaveUser(request, callback, asyncState);
        }
        
        private object[] OnEndSaveUser(System.IAsyncResult result) {
            SaveUserResponse retVal = this.EndSaveUser(result);
            return new object[] {
                    retVal};
        }
        
        private void OnSaveUserCompleted(object state) {
            if ((this.SaveUserCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.SaveUserCompleted(this, new SaveUserCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void SaveUserAsync(SaveUserRequest request) {
            this.SaveUserAsync(request, null);
        }
        
        public void SaveUserAsync(SaveUserRequest request, object userState) {
            if ((this.onBeginSaveUserDelegate == null)) {
                this.onBeginSaveUserDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginSaveUser);
            }
            if ((this.onEndSaveUserDelegate == null)) {
                this.onEndSaveUserDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndSaveUser);
            }
            if ((this.onSaveUserCompletedDelegate == null)) {
                this.onSaveUserCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnSaveUserCompleted);
            }
            base.InvokeAsync(this.onBeginSaveUserDelegate, new object[] {
                        request}, this.onEndSaveUserDelegate, this.onSaveUserCompletedDelegate, userState);
        }
        
        public RemoveUserResponse RemoveUser(RemoveUserRequest request) {
            return base.Channel.RemoveUser(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginRemoveUser(RemoveUserRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginRemoveUser(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public RemoveUserResponse EndRemoveUser(System.IAsyncResult result) {
            return base.Channel.EndRemoveUser(result);
        }
        
        private System.IAsyncResult OnBeginRemoveUser(object[] inValues, System.AsyncCallback callback, object asyncState) {
            RemoveUserRequest request = ((RemoveUserRequest)(inValues[0]));
            return this.BeginRemoveUser(request, callback, asyncState);
        }
        
        private object[] OnEndRemoveUser(System.IAsyncResult result) {
            RemoveUserResponse retVal = this.EndRemoveUser(result);
            return new object[] {
                    retVal};
        }
        
        private void OnRemoveUserCompleted(object state) {
            if ((this.RemoveUserCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.RemoveUserCompleted(this, new RemoveUserCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void RemoveUserAsync(RemoveUserRequest request) {
            this.RemoveUserAsync(request, null);
        }
        
        public void RemoveUserAsync(RemoveUserRequest request, object userState) {
            if ((this.onBeginRemoveUserDelegate == null)) {
                this.onBeginRemoveUserDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginRemoveUser);
            }
            if ((this.onEndRemoveUserDelegate == null)) {
                this.onEndRemoveUserDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndRemoveUser);
            }
            if ((this.onRemoveUserCompletedDelegate == null)) {
                this.onRemoveUserCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnRemoveUserCompleted);
            }
            base.InvokeAsync(this.onBeginRemoveUserDelegate, new object[] {
                        request}, this.onEndRemoveUserDelegate, this.onRemoveUserCompletedDelegate, userState);
        }
        
        public GetAvailableRolesResponse GetAvailableRoles(GetAvailableRolesRequest request) {
            return base.Channel.GetAvailableRoles(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginGetAvailableRoles(GetAvailableRolesRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginGetAvailableRoles(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public GetAvailableRolesResponse EndGetAvailableRoles(System.IAsyncResult result) {
            return base.Channel.EndGetAvailableRoles(result);
        }
        
        private System.IAsyncResult OnBeginGetAvailableRoles(object[] inValues, System.AsyncCallback callback, object asyncState) {
            GetAvailableRolesRequest request = ((GetAvailableRolesRequest)(inValues[0]));
            return this.BeginGetAvailableRoles(request, callback, asyncState);
        }
        
        private object[] OnEndGetAvailableRoles(System.IAsyncResult result) {
            GetAvailableRolesResponse retVal = this.EndGetAvailableRoles(result);
            return new object[] {
                    retVal};
        }
        
        private void OnGetAvailableRolesCompleted(object state) {
            if ((this.GetAvailableRolesCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.GetAvailableRolesCompleted(this, new GetAvailableRolesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void GetAvailableRolesAsync(GetAvailableRolesRequest request) {
            this.GetAvailableRolesAsync(request, null);
        }
        
        public void GetAvailableRolesAsync(GetAvailableRolesRequest request, object userState) {
            if ((this.onBeginGetAvailableRolesDelegate == null)) {
                this.onBeginGetAvailableRolesDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginGetAvailableRoles);
            }
            if ((this.onEndGetAvailableRolesDelegate == null)) {
                this.onEndGetAvailableRolesDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndGetAvailableRoles);
            }
            if ((this.onGetAvailableRolesCompletedDelegate == null)) {
                this.onGetAvailableRolesCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnGetAvailableRolesCompleted);
            }
            base.InvokeAsync(this.onBeginGetAvailableRolesDelegate, new object[] {
                        request}, this.onEndGetAvailableRolesDelegate, this.onGetAvailableRolesCompletedDelegate, userState);
        }
        
        public ResetPasswordResponse ResetPassword(ResetPasswordRequest request) {
            return base.Channel.ResetPassword(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public System.IAsyncResult BeginResetPassword(ResetPasswordRequest request, System.AsyncCallback callback, object asyncState) {
            return base.Channel.BeginResetPassword(request, callback, asyncState);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        public ResetPasswordResponse EndResetPassword(System.IAsyncResult result) {
            return base.Channel.EndResetPassword(result);
        }
        
        private System.IAsyncResult OnBeginResetPassword(object[] inValues, System.AsyncCallback callback, object asyncState) {
            ResetPasswordRequest request = ((ResetPasswordRequest)(inValues[0]));
            return this.BeginResetPassword(request, callback, asyncState);
        }
        
        private object[] OnEndResetPassword(System.IAsyncResult result) {
            ResetPasswordResponse retVal = this.EndResetPassword(result);
            return new object[] {
                    retVal};
        }
        
        private void OnResetPasswordCompleted(object state) {
            if ((this.ResetPasswordCompleted != null)) {
                System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs e = ((System.ServiceModel.ClientBase<IUserService>.InvokeAsyncCompletedEventArgs)(state));
                this.ResetPasswordCompleted(this, new ResetPasswordCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState));
            }
        }
        
        public void ResetPasswordAsync(ResetPasswordRequest request) {
            this.ResetPasswordAsync(request, null);
        }
        
        public void ResetPasswordAsync(ResetPasswordRequest request, object userState) {
            if ((this.onBeginResetPasswordDelegate == null)) {
                this.onBeginResetPasswordDelegate = new System.ServiceModel.ClientBase<IUserService>.BeginOperationDelegate(this.OnBeginResetPassword);
            }
            if ((this.onEndResetPasswordDelegate == null)) {
                this.onEndResetPasswordDelegate = new System.ServiceModel.ClientBase<IUserService>.EndOperationDelegate(this.OnEndResetPassword);
            }
            if ((this.onResetPasswordCompletedDelegate == null)) {
                this.onResetPasswordCompletedDelegate = new System.Threading.SendOrPostCallback(this.OnResetPasswordCompleted);
            }
            base.InvokeAsync(this.onBeginResetPasswordDelegate, new object[] {
                        request}, this.onEndResetPasswordDelegate, this.onResetPasswordCompletedDelegate, userState);
        }
    }
}
