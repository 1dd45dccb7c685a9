using VideoTagCore.Shared;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System;
using System.Threading.Tasks;

namespace VideoTagAPI.VideoTagService
{
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class VideoTagServiceClient : DuplexClientBase<IVideoTagService>, IVideoTagService
    {
        public VideoTagServiceClient(InstanceContext callbackInstance) :
            base(callbackInstance)
        {
        }

        public VideoTagServiceClient(InstanceContext callbackInstance, string endpointConfigurationName) :
            base(callbackInstance, endpointConfigurationName)
        {
        }

        public VideoTagServiceClient(InstanceContext callbackInstance, string endpointConfigurationName, string remoteAddress) :
            base(callbackInstance, endpointConfigurationName, remoteAddress)
        {
        }

        public VideoTagServiceClient(InstanceContext callbackInstance, string endpointConfigurationName, EndpointAddress remoteAddress) :
            base(callbackInstance, endpointConfigurationName, remoteAddress)
        {
        }

        public VideoTagServiceClient(InstanceContext callbackInstance, Binding binding, EndpointAddress remoteAddress) :
            base(callbackInstance, binding, remoteAddress)
        {
        }

        public void GetBlockchain(string gameKey)
        {
            base.Channel.GetBlockchain(gameKey);
        }

        public Task GetBlockchainAsync(string gameKey)
        {
            return base.Channel.GetBlockchainAsync(gameKey);
        }

        public void SyncToServer(string blockchainFromLocal, string gameKey)
        {
            base.Channel.SyncToServer(blockchainFromLocal, gameKey);
        }

        public Task SyncToServerAsync(string blockchainFromLocal, string gameKey)
        {
            return base.Channel.SyncToServerAsync(blockchainFromLocal, gameKey);
        }

        public void Subscribe()
        {
            base.Channel.Subscribe();
        }

        public Task SubscribeAsync()
        {
            return base.Channel.SubscribeAsync();
        }

        public void Unsubscribe()
        {
            base.Channel.Unsubscribe();
        }

        public Task UnsubscribeAsync()
        {
            return base.Channel.UnsubscribeAsync();
        }

        public void PublishMessage(Message request, string gameKey)
        {
            base.Channel.PublishMessage(request, gameKey);
        }

        public Task PublishMessageAsync(Message request, string gameKey)
        {
            return base.Channel.PublishMessageAsync(request, gameKey);
        }

        public void PurgeGame(int gameKey)
        {
            base.Channel.PurgeGame(gameKey);
        }

        public Task PurgeGameAsync(int gameKey)
        {
            return base.Channel.PurgeGameAsync(gameKey);
        }
    }
}
