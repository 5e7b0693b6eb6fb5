/*
 * Checks single entity-to-DTO mappings in memory, with no database: each test maps one hand-built
 * entity through the static AutoMapper configuration and asserts on one or a few fields of the
 * result.
 */
using AutoMapper;
using GestionaleSempliceDataModels;
using GestionaleSempliceDataModels.DBCoreUtenti;
using GSBLL;
using GSModel.Clienti;
using GSModel.Tabelle;
using GSModel.Utenti;
using Xunit;

namespace GS.Tests
{
    /// <summary>
    /// The entity-to-DTO rules of GSBLL's AutoMapper configuration, which every BLL Get and FindAll
    /// goes through.
    /// </summary>
    public class BllRulesTests
    {
        /// <summary>
        /// xUnit makes a new instance for each test, so Initialize runs once per test, before any
        /// Mapper.Map call.
        /// </summary>
        public BllRulesTests()
        {
            AutoMapperInitialize.Initialize();
        }

        [Fact]
        public void User_list_shows_an_active_user_as_Si()
        {
            Assert.Equal("Si", Mapper.Map<DTOUtente>(new Dat_Utenti { FlgAttivo = 1 }).Attivo);
        }

        [Fact]
        public void Customer_card_takes_the_price_list_from_the_customer_and_blanks_missing_text()
        {
            DTOCliente c = Mapper.Map<DTOCliente>(new Cliente { Bas_Listini = new Bas_Listini { IdListino = 3 }, nome = null });

            Assert.Equal((short)3, c.idListino);
            Assert.Equal("", c.nome);
            // No tipologia is set on the customer, yet the DTO must carry -1, while the null nome
            // above must come out as an empty string.
            Assert.Equal((short)-1, c.tipologia);
        }

        [Fact]
        public void Price_list_gives_its_mark_up_to_the_invoice_line()
        {
            Assert.Equal(12.5m, Mapper.Map<DTOListino>(new Bas_Listini { Percentuale = 12.5m }).Percentuale);
        }
    }
}
