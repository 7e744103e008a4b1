using System;
using System.Collections.Generic;
using GalraNo.Enterprise.Cryptography;
using GalraNo.Enterprise.Cryptography.Interfaces;
using Prism.Ioc;
using Xunit;

namespace GalraNo.Enterprise.Cryptography.Tests
{
    public class NgSha1Tests
    {
        // Upper-case hex, one digit for a byte below 0x10 (0x06 -> "6", 0x05 -> "5", 0x09 -> "9").
        [Theory]
        [InlineData("abc", "A9993E36476816ABA3E25717850C26C9CD0D89D")]
        [InlineData("Pässwörd", "E7C955D7E7B732CB34B694BD5AE16A58C9AA60")]
        public void Sha1HashIsStoredForm(string input, string expected)
        {
            Assert.Equal(expected, new NgSha1().GetHash(input, HashType.ngSha1));
        }

        [Fact]
        public void UnsupportedHashTypeGivesEmptyString()
        {
            Assert.Equal("", new NgSha1().GetHash("abc", HashType.ngMd5));
        }

        [Fact]
        public void BlankInputIsRejected()
        {
            Assert.Throws<ArgumentException>(() => new NgSha1().GetHash("  ", HashType.ngSha1));
        }

        [Fact]
        public void ModuleRegistersNgSha1AsSingleton()
        {
            var registry = new RecordingRegistry();
            new Module().RegisterTypes(registry);
            Assert.Equal(new[] { (typeof(INgSha1), typeof(NgSha1)) }, registry.Singletons);
        }

        private class RecordingRegistry : IContainerRegistry
        {
            public List<(Type, Type)> Singletons { get; } = new List<(Type, Type)>();

            public IContainerRegistry RegisterSingleton<TFrom, TTo>() where TTo : TFrom
            {
                Singletons.Add((typeof(TFrom), typeof(TTo)));
                return this;
            }
        }
    }
}
