using Xunit;

namespace AlnoTro.Tests;

/// <summary>The tests share one app (its services are process-wide), so they run one after the other.</summary>
[CollectionDefinition("app")]
public class AppCollection { }
