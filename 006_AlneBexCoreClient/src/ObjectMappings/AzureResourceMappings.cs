/*
 * Declares two-way AutoMapper maps between AzureResourceResponse and AzureResources. Both
 * directions name the hybrid connection, relay and Service Bus collections explicitly. As a
 * Profile subclass it can be found by Locator's assembly scan and resolved through the kernel,
 * which uses the empty public constructor. AutoMapper calls Configure when the profile is added.
 */
using AutoMapper;
using AlneBex.Common.ServiceModel.Authentication;
using AlneBex.Core.Client.Azure;
using Mapper = AutoMapper.Mapper;

namespace AlneBex.Core.Client.ObjectMappings
{
    public class AzureResourceMappings : Profile
    {
        public AzureResourceMappings()
        {
        }

        protected override void Configure()
        {
            CreateMap<AzureResourceResponse, AzureResources>()
                .ForMember(x => x.HybridConnectionResources, y => y.MapFrom(z => z.HybridConnectionResources))
                .ForMember(x => x.RelayResources, y => y.MapFrom(z => z.RelayResources))
                .ForMember(x => x.ServiceBusResources, y => y.MapFrom(z => z.ServiceBusResources));
            CreateMap<AzureResources, AzureResourceResponse>()
                .ForMember(x => x.HybridConnectionResources, y => y.MapFrom(z => z.HybridConnectionResources))
                .ForMember(x => x.RelayResources, y => y.MapFrom(z => z.RelayResources))
                .ForMember(x => x.ServiceBusResources, y => y.MapFrom(z => z.ServiceBusResources));
        }
    }
}
