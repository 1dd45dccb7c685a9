#pragma warning disable 1591

namespace VideoTagAPI.VideoTagService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(ConfigurationName="VideoTagCore.Shared.IVideoTagService", CallbackContract=typeof(VideoTagCore.Shared.ICallbackService), SessionMode=System.ServiceModel.SessionMode.Required)]
    public interface IVideoTagService {
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/GetBlockchain")]
        void GetBlockchain(string gameKey);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/GetBlockchain")]
        System.Threading.Tasks.Task GetBlockchainAsync(string gameKey);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/SyncToServer")]
        void SyncToServer(string blockchainFromLocal, string gameKey);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/SyncToServer")]
        System.Threading.Tasks.Task SyncToServerAsync(string blockchainFromLocal, string gameKey);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/Subscribe")]
        void Subscribe();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/Subscribe")]
        System.Threading.Tasks.Task SubscribeAsync();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/Unsubscribe")]
        void Unsubscribe();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/Unsubscribe")]
        System.Threading.Tasks.Task UnsubscribeAsync();
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/PublishMessage")]
        void PublishMessage(System.ServiceModel.Channels.Message request, string gameKey);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/PublishMessage")]
        System.Threading.Tasks.Task PublishMessageAsync(System.ServiceModel.Channels.Message request, string gamekey);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/PurgeGame")]
        void PurgeGame(int gameKey);
        
        [System.ServiceModel.OperationContractAttribute(IsOneWay=true, Action="http://tempuri.org/IVideoTagService/PurgeGame")]
        System.Threading.Tasks.Task PurgeGameAsync(int gameKey);
    }
}

#pragma warning restore 1591
