Imports System.Configuration
Imports System.IO
Imports System.Timers

''' <summary>
''' All instances share one Hashtable of items and one list of dependencies, because both backing
''' fields are Shared. An item cached through one instance is therefore visible through every other
''' instance.
''' </summary>
Public Class CacheSimple
#Region "Fields"

    ''' <summary>
    ''' Created on first use by the Dependencies property. Holds at most one StaticDependency per
    ''' key, because CacheData replaces any earlier one.
    ''' </summary>
    Private Shared _arrDependencies As ArrayList
    ''' <summary>
    ''' Created on first use by the Cache property. Every value stored in it is a CacheItem keyed by
    ''' the caller's string.
    ''' </summary>
    Private Shared _hydCache As Hashtable

#End Region

#Region "Methods"

    ''' <summary>
    ''' Removes a particular item from the cache.
    ''' </summary>
    ''' <param name="cacheKey">Unique key of item to remove.</param>
    ''' <returns>Boolean indicating whether the cached item has been successfully removed or not.</returns>
    Public Shared Function RemoveCachedItem(ByVal cacheKey As String) As Boolean
        ' A key that is not present counts as removed, so this only returns False if the entry is
        ' still there after Remove.
        If Cache.Contains(cacheKey) = True Then
            Cache.Remove(cacheKey)
            Return (Cache.Contains(cacheKey) = False)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns a list of all keys currently in the cache.
    ''' </summary>
    ''' <returns>List(of String) containing the collection of Cache keys.</returns>
    Public Shared Function GetCacheKeyList() As List(Of String)
        Dim returnKeys As New List(Of String)
        ' CacheData only ever adds String keys, so the String loop variable always matches.
        For Each deKey As String In Cache.Keys
            returnKeys.Add(deKey)
        Next
        Return returnKeys
    End Function

#End Region

#Region "Instance methods"

#Region "CacheManager"

    ''' <summary>
    ''' Evaluates whether the object has an item in the Cache, given its unique key name..
    ''' </summary>
    ''' <param name="strUniqueKey">String containing a unique key name for this object.</param>
    ''' <returns>Boolean indicating whether the object has an item in the cache.</returns>
    <DebuggerStepThrough()>
    Public Function CacheContains(ByVal strUniqueKey As String) As Boolean
        Return Cache.Contains(strUniqueKey)
    End Function

    ''' <summary>
    ''' Caches an object's data for a default expiration period.
    ''' </summary>
    ''' <param name="strUniqueKey">String containing unique key for item to cache.</param>
    ''' <param name="objDataToCache">Object to cache.</param>
    <DebuggerStepThrough()>
    Public Sub CacheData(ByVal strUniqueKey As String, ByVal objDataToCache As Object)
        ' The lock is taken on the shared cache's SyncRoot, which also guards the shared
        ' dependency list for all instances.
        SyncLock Cache.SyncRoot
            Dim cacheItem As CacheItem = Nothing
            Dim expirationDtm As Date = GetExpirationDateTime()
            ' This is the running application's configuration file. Watching it means that editing
            ' the config expires the item.
            Dim configPath As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
            Dim newDependency As StaticDependency = Nothing
            ' With no timeout configured and no config file, no dependency is created and the item
            ' stays until it is removed explicitly.
            If (expirationDtm <> Date.MaxValue OrElse configPath.Length > 0) Then
                newDependency = New StaticDependency(strUniqueKey, expirationDtm, configPath)
                AddHandler newDependency.Expired, AddressOf SDPDependency_Expired
                ' Keeps one dependency per key. An earlier dependency for the same key is taken
                ' out of the list before the new one is added.
                If (Dependencies.OfType(Of StaticDependency).ToList.Find(Function(obj) obj.Key.Equals(strUniqueKey)) Is Nothing) Then
                    'Create a dependency for the cache item
                    Dependencies.Add(newDependency)
                Else
                    'Replace the dependency with the new one.
                    ReleaseDependency(strUniqueKey)
                    Dependencies.Add(newDependency)
                End If
            End If

            'Check to see if the item is already in the context cache
            cacheItem = TryCast(GetCacheData(strUniqueKey), CacheItem)

            'If the object's data was not cached yet, cache it.
            If (cacheItem Is Nothing) Then
                ' The Catch covers Add failing on a key that is already present. Removing first
                ' lets the second Add replace the stored entry.
                cacheItem = New CacheItem(strUniqueKey, objDataToCache)
                Try
                    Cache.Add(strUniqueKey, cacheItem)
                Catch ex As Exception
                    Cache.Remove(strUniqueKey)
                    'The item must have already been cached.  
                    Cache.Add(strUniqueKey, cacheItem)
                End Try
            Else
                ' The Value setter touches the item. Assigning it back under the same key leaves
                ' the stored reference in place.
                cacheItem.Value = objDataToCache
                Cache(strUniqueKey) = cacheItem
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Caches an object's data for the specified period of time.
    ''' </summary>
    ''' <param name="strUniqueKey">String containing unique key for item to cache.</param>
    ''' <param name="objDataToCache">Object to cache.</param>
    ''' <param name="expirationMinutes">Integer value indicating how many minutes the objet's cache data should last.</param>
    <DebuggerStepThrough()>
    Public Sub CacheData(ByVal strUniqueKey As String, ByVal objDataToCache As Object, ByVal expirationMinutes As Integer)
        ' Expiry comes from the caller's minutes. Zero or less gives Date.MaxValue, meaning no
        ' timer.
        SyncLock Cache.SyncRoot
            Dim cacheItem As CacheItem = Nothing
            Dim expirationDtm As Date = GetExpirationDateTime(expirationMinutes)
            Dim configPath As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
            Dim newDependency As StaticDependency = Nothing
            If (expirationDtm <> Date.MaxValue OrElse configPath.Length > 0) Then
                ' Unlike the first overload, no file path is passed here, so this item expires
                ' only by its timer. With expirationMinutes of zero or less, the dependency has
                ' neither a timer nor a watcher and never raises Expired.
                newDependency = New StaticDependency(strUniqueKey, expirationDtm)
                AddHandler newDependency.Expired, AddressOf SDPDependency_Expired
                If (Dependencies.OfType(Of StaticDependency).ToList.Find(Function(obj) obj.Key.Equals(strUniqueKey)) Is Nothing) Then
                    'Create a dependency for the cache item
                    Dependencies.Add(newDependency)
                Else
                    'Replace the dependency with the new one.
                    ReleaseDependency(strUniqueKey)
                    Dependencies.Add(newDependency)
                End If
            End If
            'Check to see if the item is already in the context cache 
            cacheItem = TryCast(GetCacheData(strUniqueKey), CacheItem)
            'If the object's data was not cached yet, cache it.
            If (cacheItem Is Nothing) Then
                cacheItem = New CacheItem(strUniqueKey, objDataToCache)
                Try
                    Cache.Add(strUniqueKey, cacheItem)
                Catch ex As Exception
                    Cache.Remove(strUniqueKey)
                    'The item must have already been cached.  
                    Cache.Add(strUniqueKey, cacheItem)
                End Try
            Else
                cacheItem.Value = objDataToCache
                Cache(strUniqueKey) = cacheItem
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Removes the cached data for a specified object.
    ''' </summary>
    ''' <param name="strUniqueKey">String containing the unique key name for this object.</param>
    <DebuggerStepThrough()>
    Public Sub CacheRemove(ByVal strUniqueKey As String)
        ' The Hashtable entry is removed, and any dependency for the key is taken out of the
        ' Dependencies list and released.
        SyncLock Cache.SyncRoot
            ReleaseDependency(strUniqueKey)
        End SyncLock
        Try
            ' If the data is present, clear it from the cache.
            Cache.Remove(strUniqueKey)
        Catch ex As Exception
            'The data was not cached
        End Try
    End Sub
    ''' <summary>
    ''' Retrieves the CacheData object for a particular object, given its unique key value.
    ''' </summary>
    ''' <param name="strUniqueKey">String containing unique key for item to retrieve.</param>
    ''' <returns>Object containing the cached data.</returns>
    <DebuggerStepThrough()>
    Public Function GetCacheData(ByVal strUniqueKey As String) As Object
        Dim objReturn As Object = Nothing
        ' The Hashtable indexer returns Nothing for an unknown key, so a miss returns Nothing
        ' rather than throwing.
        Dim cacheItem As CacheItem = TryCast(Cache(strUniqueKey), CacheItem)
        If (cacheItem IsNot Nothing) Then
            'If the data is present...
            'Touch the item
            cacheItem.Touch()
            ' Touch only records the access time. Expiry is fixed by the absolute timer set in
            ' CacheData, so reads do not extend an item's life.
            objReturn = cacheItem.Value
        End If
        Return objReturn
    End Function
    ''' <summary>
    ''' Returns an ArrayList containing the keys of all cached data in the current cache.
    ''' </summary>
    ''' <returns>ArrayList containing list of keys in cache.</returns>
    <DebuggerStepThrough()>
    Public Function GetCacheKeys() As ArrayList
        Dim returnKeys As New ArrayList

        For Each deKey As String In Cache.Keys
            returnKeys.Add(deKey)
        Next
        Return returnKeys
    End Function

    ''' <summary>
    ''' Respond to the expiration of one of the static dependencies.
    ''' </summary>
    ''' <param name="sender">The static dependency that has expired.</param>
    ''' <param name="e">EventArgs object giving information about the event.</param>
    <DebuggerStepThrough()>
    Private Sub SDPDependency_Expired(ByVal sender As Object, ByVal e As EventArgs)
        ' This runs on the timer's or the file watcher's thread, not the caller's, which is why it
        ' locks the cache's SyncRoot, the same lock CacheData takes.
        Dim sdpDependency As StaticDependency = TryCast(sender, StaticDependency)
        If (sdpDependency IsNot Nothing) Then
            'Remove the dependency from the dependency list.
            SyncLock Cache.SyncRoot
                Dependencies.Remove(sdpDependency)
            End SyncLock
            SyncLock Cache.SyncRoot
                Cache.Remove(sdpDependency.Key)
            End SyncLock
            ' Unhooking before Dispose means a later trigger from this dependency no longer
            ' reaches the cache.
            RemoveHandler sdpDependency.Expired, AddressOf SDPDependency_Expired
            sdpDependency.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Takes the dependency for a key out of the list, unhooks it and disposes it.
    ''' </summary>
    Private Sub ReleaseDependency(ByVal strUniqueKey As String)
        Dim oldDependency As StaticDependency = Dependencies.OfType(Of StaticDependency).ToList.Find(Function(obj) obj.Key.Equals(strUniqueKey))
        If (oldDependency IsNot Nothing) Then
            Dependencies.Remove(oldDependency)
            RemoveHandler oldDependency.Expired, AddressOf SDPDependency_Expired
            oldDependency.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Gets the date and time a particular item will expire from the Cache.
    ''' </summary>
    ''' <returns>DateTime value that indicates when the item will expire from the Cache.</returns>
    <DebuggerStepThrough()>
    Private Function GetExpirationDateTime() As Date
        ' SimpleCacheExpireMinutes may be missing, non-numeric, zero or negative. In all of those
        ' cases the result stays Date.MaxValue, which CreateTimer treats as no timeout. Example: a
        ' value of 30 read at 10:00 gives 10:30.
        Dim expirationDtm As DateTime = Date.MaxValue
        Dim refreshPeriod As Integer = 0
        Integer.TryParse(ConfigurationManager.AppSettings("SimpleCacheExpireMinutes"), refreshPeriod)
        If (refreshPeriod > 0) Then
            expirationDtm = Date.Now.AddMinutes(refreshPeriod)
        End If
        Return expirationDtm
    End Function
    <DebuggerStepThrough()>
    Private Function GetExpirationDateTime(ByVal expirationMinutes As Integer) As Date
        Dim expirationDtm As DateTime = Date.MaxValue
        Dim refreshPeriod As Integer = 0
        refreshPeriod = expirationMinutes
        If (refreshPeriod > 0) Then
            expirationDtm = Date.Now.AddMinutes(refreshPeriod)
        End If
        Return expirationDtm
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Constructor for the CacheSimple() class.
    ''' </summary>
    <DebuggerStepThrough()>
    Public Sub New()

    End Sub

#End Region

#End Region

#Region "Helper classes"

#Region "CacheItem definition"

    ''' <summary>
    ''' The CacheItem class represents a data element stored in the Cache.
    ''' </summary>
    <DebuggerStepThrough()>
    Friend Class CacheItem
#Region "Fields"

        ''' <summary>
        ''' Starts at Date.MaxValue, but the constructor touches the item, so a constructed item
        ''' always holds a real time.
        ''' </summary>
        Private _dteLastAccessed As DateTime = Date.MaxValue
        Private _objValue As Object
        Private _strKey As String = String.Empty

#End Region

#Region "Properties"

        ''' <summary>
        ''' Read-only property containing the last accessed time of a cache item.
        ''' </summary>
        ''' <value>
        ''' <para>Type: <see cref="System.DateTime"/> </para>
        ''' </value>
        Friend ReadOnly Property LastAccessed() As DateTime
            Get
                Dim dteLastAccessed As DateTime = _dteLastAccessed
                Touch()
                Return dteLastAccessed
            End Get
        End Property
        ''' <summary>
        ''' Gets the CacheItem's unique key.
        ''' </summary>
        ''' <value>
        ''' <para>Type: <see cref="System.String"/> </para>
        ''' </value>
        Friend ReadOnly Property Key() As String
            Get
                Touch()
                Return _strKey
            End Get
        End Property
        ''' <summary>
        ''' Gets and sets the CacheItem's value (the data that is being cached).
        ''' </summary>
        ''' <value>
        ''' <para>Type: <see cref="System.Object"/> </para>
        ''' </value>
        Friend Property Value() As Object
            Get
                ' Every read and write of Value counts as an access and updates the last-accessed
                ' time.
                Touch()
                Return _objValue
            End Get
            Set(value As Object)
                Touch()
                _objValue = value
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Resets the date and time this Cache element was last accessed.  
        ''' This was added to help CacheSimple implement a timed expiration policy. 
        ''' </summary>
        Friend Sub Touch()
            _dteLastAccessed = Date.Now
        End Sub

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Create a new CacheItem object.
        ''' </summary>
        ''' <param name="strKey">String containing unique key for the cache item.</param>
        ''' <param name="objValue">Object containing data to cache.</param>
        Friend Sub New(ByVal strKey As String, ByVal objValue As Object)
            _objValue = objValue
            _strKey = strKey
            Touch()
        End Sub

#End Region

    End Class

#End Region '----------------------- class end CacheItem

#Region "StaticDependency class"

    ''' <summary>
    ''' The StaticDependency class expires a cache item at an absolute
    ''' time or when a watched file changes.
    ''' </summary>
    Friend Class StaticDependency
        Implements IDisposable

#Region "Events"

        Friend Delegate Sub DependencyExpiredHandler(ByVal sender As Object, ByVal e As EventArgs)

        ''' <summary>
        ''' Raised on a thread-pool thread, either by the timer or by the file watcher, so handlers
        ''' must lock any shared state they touch.
        ''' </summary>
        Friend Event Expired As DependencyExpiredHandler

#End Region

#Region "Fields"
        Private _fswFileWatcher As FileSystemWatcher
        Private _strKey As String
        Private _tmrCacheTimer As System.Timers.Timer
#End Region

#Region "Properties"

        Friend ReadOnly Property Key() As String
            <DebuggerStepThrough()>
            Get
                Return _strKey
            End Get
        End Property

        Private Property ExpirationFileWatcher() As FileSystemWatcher
            <DebuggerStepThrough()>
            Get
                Return _fswFileWatcher
            End Get
            <DebuggerStepThrough()>
            Set(value As FileSystemWatcher)
                _fswFileWatcher = value
            End Set
        End Property

        Private Property ExpirationTimer() As System.Timers.Timer
            <DebuggerStepThrough()>
            Get
                Return _tmrCacheTimer
            End Get
            <DebuggerStepThrough()>
            Set(value As System.Timers.Timer)
                _tmrCacheTimer = value
            End Set
        End Property
#End Region

#Region "Methods"

        ''' <summary>
        ''' Clean-up, unhook events when done.
        ''' </summary>
        <DebuggerStepThrough()>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Handlers are removed while the references are still held. Once the fields are
            ' cleared, they can no longer be detached.
            If (ExpirationFileWatcher IsNot Nothing) Then
                RemoveHandler ExpirationFileWatcher.Changed, AddressOf ExpirationFileWatcher_Changed
                RemoveHandler ExpirationFileWatcher.Deleted, AddressOf ExpirationFileWatcher_Deleted
                RemoveHandler ExpirationFileWatcher.Renamed, AddressOf ExpirationFileWatcher_Renamed
                ExpirationFileWatcher.Dispose()
                ExpirationFileWatcher = Nothing
            End If
            If (ExpirationTimer IsNot Nothing) Then
                RemoveHandler ExpirationTimer.Elapsed, AddressOf ExpirationTimer_Elapsed
                ExpirationTimer.Stop()
                ExpirationTimer.Dispose()
                ExpirationTimer = Nothing
            End If

        End Sub

        <DebuggerStepThrough()>
        Private Sub ExpirationFileWatcher_Changed(ByVal sender As Object, ByVal e As FileSystemEventArgs)
            Me.OnExpired(New EventArgs())
        End Sub

        ' File watcher has triggered (comes to us as an event. )
        <DebuggerStepThrough()>
        Private Sub ExpirationFileWatcher_Deleted(ByVal sender As Object, ByVal e As FileSystemEventArgs)
            Me.OnExpired(New EventArgs())
        End Sub

        <DebuggerStepThrough()>
        Private Sub ExpirationFileWatcher_Renamed(ByVal sender As Object, ByVal e As RenamedEventArgs)
            Me.OnExpired(New EventArgs())
        End Sub

        ' Timer object has a "Elapsed" event we use as our cache expiration trigger
        <DebuggerStepThrough()>
        Private Sub ExpirationTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
            Me.OnExpired(New EventArgs())
        End Sub

        <DebuggerStepThrough()>
        Private Sub CreateFileWatcher(ByVal strFileDependency As String)
            Dim intLastBackslash As Integer = strFileDependency.LastIndexOf("\")
            Dim strFilename As String = String.Empty
            Dim strPath As String = String.Empty
            ' The path is split at the last backslash into a folder and a file filter. For
            ' example, "C:\App\tool.exe.config" watches folder "C:\App" for "tool.exe.config". A
            ' path with no backslash gets no watcher.
            If (strFileDependency IsNot Nothing AndAlso strFileDependency.Length > 0 AndAlso intLastBackslash >= 0) Then
                strPath = strFileDependency.Substring(0, intLastBackslash)
                strFilename = strFileDependency.Substring(intLastBackslash + 1)
                Me.ExpirationFileWatcher = New FileSystemWatcher(strPath, strFilename)
                AddHandler ExpirationFileWatcher.Changed, AddressOf ExpirationFileWatcher_Changed
                AddHandler ExpirationFileWatcher.Deleted, AddressOf ExpirationFileWatcher_Deleted
                AddHandler ExpirationFileWatcher.Renamed, AddressOf ExpirationFileWatcher_Renamed
                ' The watcher raises no events until this is set, so all three handlers are
                ' attached first.
                ExpirationFileWatcher.EnableRaisingEvents = True
            End If
        End Sub

        <DebuggerStepThrough()>
        Private Sub CreateTimer(ByVal dteAbsoluteExpiration As DateTime)
            ' The interval is the time left until expiry. For example, an expiry 30 minutes ahead
            ' gives 1,800,000 milliseconds. Callers pass either Date.MaxValue or a time at least
            ' one minute ahead, so the interval is positive whenever a timer is built.
            Dim tsInterval As TimeSpan = dteAbsoluteExpiration.Subtract(DateTime.Now)
            ' Date.MaxValue is the "no timeout" marker, so no timer is created for it.
            If dteAbsoluteExpiration <> Date.MaxValue Then
                Me.ExpirationTimer = New System.Timers.Timer(tsInterval.TotalMilliseconds)
                AddHandler ExpirationTimer.Elapsed, AddressOf ExpirationTimer_Elapsed
                ExpirationTimer.Enabled = True
            End If
        End Sub

        <DebuggerStepThrough()>
        Private Sub OnExpired(ByVal e As EventArgs)
            ' With no handler attached, RaiseEvent does nothing.
            RaiseEvent Expired(Me, e)
        End Sub

#End Region

#Region "Constructors"

        ''' <summary>
        '''    Empty constructor
        ''' </summary>
        Friend Sub New()
            ' empty constructor.
        End Sub

        <DebuggerStepThrough()>
        Friend Sub New(ByVal strKey As String, ByVal dteAbsoluteExpiration As DateTime)
            _strKey = strKey
            CreateTimer(dteAbsoluteExpiration)
        End Sub

        <DebuggerStepThrough()>
        Friend Sub New(ByVal strKey As String, ByVal strFileDependency As String)
            _strKey = strKey
            CreateFileWatcher(strFileDependency)
        End Sub

        <DebuggerStepThrough()>
        Friend Sub New(ByVal strKey As String, ByVal dteAbsoluteExpiration As DateTime, ByVal strFileDependency As String)
            ' The key is set before the timer or watcher exists, so Expired always carries the
            ' right Key.
            _strKey = strKey
            CreateTimer(dteAbsoluteExpiration)
            CreateFileWatcher(strFileDependency)
        End Sub

#End Region

    End Class

#End Region '---------------------- class end StaticDependency 

#End Region

#Region "Instanced Properties"

    ''' <summary>
    ''' Always True; nothing switches the cache off.
    ''' </summary>
    Friend ReadOnly Property Enabled() As Boolean
        <DebuggerStepThrough()>
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Shared, and created on the first access from any instance.
    ''' </summary>
    Private Shared ReadOnly Property Cache() As Hashtable
        <DebuggerStepThrough()>
        Get
            If (_hydCache Is Nothing) Then
                _hydCache = New Hashtable()
            End If
            Return _hydCache
        End Get
    End Property

    ''' <summary>
    ''' An instance property over a Shared field, so every instance sees the same list.
    ''' </summary>
    Private ReadOnly Property Dependencies() As ArrayList
        <DebuggerStepThrough()>
        Get
            If (_arrDependencies Is Nothing) Then
                _arrDependencies = New ArrayList()
            End If
            Return _arrDependencies
        End Get
    End Property

#End Region

End Class
